Imports GarlaRen
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure.XMLDocument

''' <summary>KostMan registers the data provider, and PublishAll of a plan reaches every room.</summary>
Public Class PublishTests
    Inherits DataTest

    Private ReadOnly m_Manager As New PlugInManager
    Private ReadOnly m_Changed As New List(Of String)
    Private ReadOnly m_Plan As XMLDoc

    Public Sub New()
        ' Gives each cost centre a Bereich and a description built from its id, so published
        ' values can be traced to it.
        Exec(ds, "update T_KOSTEN set BEREICH = 'B' || ID, BESCHREIBUNG = 'Text ' || ID")
        Exec(ds, "insert into T_KOSTEN (ID, NAME, BEREICH) values ('00300', 'Bäder', 'B3')")
        ' R003 has no area, which drops the m2 part from its text.
        Exec(ds, "insert into QRR_RAUM values ('00010001000001R001', 37.02), ('00010001000001R002', 20), ('00010001000002R001', 10), ('00020001000001R001', 5), ('00010001000001R003', NULL)")
        Exec(ds, "insert into QRR_PARKPLATZ values ('00010001000001P001', 12.5)")
        ' Version 11 is type 4 and version 12 type 1; the room in Liegenschaft 00020001000001 has
        ' shares only under version 12 and gets nothing published.
        Exec(ds, "insert into T_FM_VERSION values (11, 4, '000100', '3', 'Kosten 2026', 1), (12, 1, '000100', '3', 'Grob 2026', 1)")
        ' R001 is split in three by 33.333 each, and 00010001000002R001 in two by 50.006 each, so
        ' shares that do not add to 100 are tested.
        Exec(ds, "insert into T_FM_BELEGKOSTEN (RKV_ID, KOSTEN_ID, VERS_ID, PROZENT) values " &
                 "('00010001000001R001', '00100', 11, 33.333), ('00010001000001R001', '00200', 11, 33.333), ('00010001000001R001', '00300', 11, 33.333), " &
                 "('00010001000001R002', '00100', 11, 100), ('00010001000002R001', '00200', 11, 50.006), ('00010001000002R001', '00300', 11, 50.006), " &
                 "('00010001000001P001', '00300', 11, 100), ('00020001000001R001', '00100', 12, 100), ('00010001000001R003', '00200', 11, 100)")
        Dim file = Path.Combine(Path.GetTempPath(), "plan-" & Guid.NewGuid.ToString & ".xml")
        IO.File.WriteAllText(file, "<plan><room key=""00010001000001R001""/><room key=""00010001000001R002""/><room key=""00010001000002R001""/><room key=""00010001000001P001""/></plan>")
        ' The plan lists four of the keys that PublishAll goes through.
        m_Plan = New XMLDoc(file)
        ' Constructing KostMan with the manager registers it there; the tests reach it only
        ' through m_Manager.
        Dim unused As New KostMan(m_Manager, ds)
        ' Records each key the manager reports as changed.
        AddHandler m_Manager.DataChanged, Sub(key) m_Changed.Add(key)
    End Sub

    Private Function Published(room As String) As Dictionary(Of String, String)
        Dim props = m_Manager.GetPublished("GarlaRen.LROOEDataCollector", "KOSTMan", room)
        ' A room with nothing published yields Nothing, not an empty dictionary.
        Return props?.ToDictionary(Function(x) x.Key, Function(x) Convert.ToString(x.Value.Value))
    End Function

    <Fact>
    Public Sub EveryRoomAndParkingSpaceGetsItsCostCentreProperties()
        m_Manager.PublishAll(m_Plan)
        Dim room = Published("00010001000001R002")
        Assert.Equal("Verwaltung", room("KOST"))
        Assert.Equal("Verwaltung (100,00)", room("KOSTS"))
        ' Share and area use German formatting with two decimals: 100 % of 20 m2 gives "100,00%"
        ' and "20,00m2".
        Assert.Equal("KSt0: 00100 100,00% 20,00m2", room("KOSTS2"))
        Assert.Equal("Verwaltung (00100)", room("KOSTENmitID"))
        Assert.Equal("00100", room("KOSTENID"))
        Assert.Equal("B00100", room("KOSTBereich"))
        Assert.Equal("Text 00100", room("KOSTBeschr"))
        Assert.Equal("3", room("KOSTVersion"))
        Assert.Equal("Kosten 2026", room("KOSTVersName"))
        Assert.Equal("11", room("KOSTVersID"))
        Assert.Equal("ORG-A", room("OGroup"))
        Assert.Equal("U1", room("UGroup"))
        Assert.Equal("Bäder", Published("00010001000001P001")("KOST"))
        Assert.Null(Published("00020001000001R001"))
        Assert.Equal("KSt0: 00200 100,00%", Published("00010001000001R003")("KOSTS2"))
        ' Both host triggers are raised for KOSTMan, each counted once after Distinct.
        Assert.Equal({"Eigenschaftenfärbung|KOSTMan", "Beschriften|KOSTMan"}, m_Manager.Triggers.Distinct())
        Assert.Contains("KOSTMan", m_Changed)
        Assert.Empty(p.Texts)
    End Sub

    <Fact>
    Public Sub SeveralCostCentresShowAsMBWithSharesRoundedToAHundred()
        m_Manager.PublishAll(m_Plan)
        Dim room = Published("00010001000001R001")
        ' More than one cost centre on a room shows as MB instead of a name.
        Assert.Equal("**MB**", room("KOST"))
        ' Three times 33.333 rounds to 33.33 each, 99.99 in all, so the first share gets 33.34 and
        ' the total is 100.
        Assert.Equal("Verwaltung (33,34), Schulamt (33,33), Bäder (33,33)", room("KOSTS"))
        ' Each area is the share of the room's 37.02 m2, about 12.34.
        Assert.Equal("KSt0: 00100 33,34% 12,34m2" & vbNewLine & "KSt1: 00200 33,33% 12,34m2" & vbNewLine & "KSt2: 00300 33,33% 12,34m2", room("KOSTS2"))
        Assert.Equal("00100, 00200, 00300", room("KOSTENID"))
        ' 50.006 twice rounds to 100.02: the largest share gives up the rest.
        Assert.Equal("Schulamt (49,99), Bäder (50,01)", Published("00010001000002R001")("KOSTS"))
    End Sub

    <Fact>
    Public Sub WithoutReadRightOnlyTheTriggersGoOut()
        ' Without read right no properties are published, yet the triggers and the change notice
        ' still go out.
        TORTERIO.BLL.DRARALIOSecurityProvider.CurrentUser.AllowRead = False
        m_Manager.PublishAll(m_Plan)
        Assert.Null(Published("00010001000001R002"))
        Assert.Equal({"Eigenschaftenfärbung|KOSTMan", "Beschriften|KOSTMan"}, m_Manager.Triggers.Distinct())
        Assert.Contains("KOSTMan", m_Changed)
    End Sub
End Class
