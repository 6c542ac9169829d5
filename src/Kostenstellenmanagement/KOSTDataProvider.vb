Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure.XMLDocument
Imports TORTERIO.BLL
Imports TORTERIO.BLL.Common
Imports log4net
Imports System.Collections.Generic
Imports Microsoft.Reporting.WinForms
Imports System.Linq


Namespace Kostenstellenmanagement

    ''' <summary>
    ''' Supplies cost-centre shares per room or parking space as properties: rows are read from the
    ''' database, grouped per RKV_ID and handed to the plug-in manager under the key "KOSTMan",
    ''' followed by colouring, labelling and change notifications.
    ''' </summary>
    Public Class KOSTDataProvider
        Implements IElementsDataProvider

        ''' <summary>
        ''' Set only by the Friend constructor; an instance made with the parameterless constructor
        ''' has no plug-in manager or data source, so it must not be used for publishing.
        ''' </summary>
        Private m_PManager As PlugInManager
        Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
        ''' <summary>
        ''' Log messages from every method of this class go to this named logger.
        ''' </summary>
        Private m_Log As ILog = LogManager.GetLogger("Kostmgmt DProvider")
        ''' <summary>
        ''' Decimal places used when rounding and formatting percentage shares (KostPrec) and areas
        ''' in square metres (AreaPrec).
        ''' </summary>
        Private Const KostPrec = 2
        Private Const AreaPrec = 2

#Region " Constructor "

        ''' <summary>
        ''' Leaves m_PManager and m_ds as Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Regular entry point: the plug-in manager receives all published properties, and the data
        ''' source runs the cost-centre query.
        ''' </summary>
        Friend Sub New(ByVal PManager As PlugInManager, ByVal ds As TORTERIODataSource)
            m_PManager = PManager
            m_ds = ds
            m_Log.Debug("Kostmgmt Dataprovider initialisiert.")
        End Sub

#End Region

        ''' <summary>
        ''' Identifies this provider; ProvidedName names the kind of data it supplies.
        ''' </summary>
        Public ReadOnly Property Name() As String Implements XMLStructure.IDataProvider.Name
            Get
                Return "KOSTManData"
            End Get
        End Property

        Public ReadOnly Property ProvidedName() As String Implements IElementsDataProvider.ProvidedName
            Get
                Return "Kostenstellen"
            End Get
        End Property
        ''' <summary>
        ''' Only one provided name is used, so the second and third are empty.
        ''' </summary>
        Public ReadOnly Property ProvidedName2() As String Implements IElementsDataProvider.ProvidedName2
            Get
                Return String.Empty
            End Get
        End Property
        Public ReadOnly Property ProvidedName3() As String Implements IElementsDataProvider.ProvidedName3
            Get
                Return String.Empty
            End Get
        End Property


        ''' <summary>
        ''' Veröffentlicht alle direkt am Objekt KOSTDB stehenden Daten
        ''' </summary>
        ''' <param name="VersionID">Die Versionsid</param>
        ''' <param name="AllowRead">Die Lese-Berechtigung</param>
        Friend Sub PublishAllInternal(ByVal VersionID As Integer, ByVal AllowRead As Boolean, Optional ByVal ClearPrevData As Boolean = True, Optional ByVal GesId As String = "")

            ' Static local in an instance method, so it is kept per instance across calls and
            ' holds the last queried table; the next call with ClearPrevData uses it to clear the
            ' rooms it published.
            Static KostWev As DataTable

            Try

                ' Clearing publishes Nothing for each previous RKV_ID, so a room with several
                ' shares gets one clear per row; PublishAll passes False, so versions and keys in
                ' one document add up instead of replacing each other.
                If ClearPrevData AndAlso KostWev IsNot Nothing Then
                    For Each row As DataRow In KostWev.Rows
                        m_PManager.PublishInformation("GarlaRen.LROOEDataCollector", "KOSTMan", row.Item("RKV_ID"), Nothing)
                    Next
                End If

                ' With no key given, the floor keys come from ObjectKeyProvider, already in the
                ' form of an SQL IN list.
                If GesId = String.Empty Then
                    GesId = ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn
                End If

                m_Log.DebugFormat("PublishAllInternal VersionID: {0}, AllowRead: {1}, ClearPrevData: {2}, GesId: {3}", VersionID, AllowRead, ClearPrevData, GesId)


                ' A VersionID below zero or an empty key list ends the call at once, without
                ' refresh triggers.
                If GesId <> String.Empty AndAlso VersionID > -1 Then

                    ' A value that does not start with a quote is taken as a single key: inner
                    ' quotes are doubled and the value is wrapped, e.g. AB'C becomes 'AB''C'. A
                    ' value that already starts with a quote is used as given, as a prepared list.
                    If Not GesId.StartsWith("'"c) Then
                        GesId = "'" & GesId.Replace("'", "''") & "'"
                    End If

                    ' GesId cannot be empty at this point, so only the read right decides between
                    ' loading data and just refreshing.
                    If GesId <> String.Empty AndAlso AllowRead Then

                        Dim sqlGetKostOfVersAndOgroup As String = GetSqlPublishAllKostNew()
                        ' Placeholders are replaced textually; @kversid receives VersionID
                        ' converted to its string form.
                        sqlGetKostOfVersAndOgroup = sqlGetKostOfVersAndOgroup.Replace("@gesid", GesId)
                        sqlGetKostOfVersAndOgroup = sqlGetKostOfVersAndOgroup.Replace("@ogroup", DRARALIOSecurityProvider.CurrentUser.Organisation)
                        sqlGetKostOfVersAndOgroup = sqlGetKostOfVersAndOgroup.Replace("@kversid", VersionID)
                        ' The result is kept in KostWev so the next clearing call knows which
                        ' rooms to reset; BereicheZusammenfassen works on this table before its
                        ' rows go to PublishData.
                        KostWev = m_ds.RunQuery(sqlGetKostOfVersAndOgroup)
                        FMKostenLayer.BereicheZusammenfassen(KostWev)
                        PublishData(KostWev.Select())
                    Else
                        ' Without read permission no room properties are published; only colouring
                        ' and labelling are triggered and collected data is reported changed.
                        m_PManager.PublishInformation("Eigenschaftenfärbung", "KOSTMan", Nothing, Nothing)
                        m_PManager.PublishInformation("Beschriften", "KOSTMan", Nothing, Nothing)
                        m_PManager.CollectedDataChanged("KOSTMan")
                    End If
                End If
            Catch ex As Exception
                ' Errors are logged and not passed on; an open connection is closed first so a
                ' failed query does not leave it open.
                If m_ds IsNot Nothing AndAlso m_ds.Connection.State = ConnectionState.Open Then
                    m_ds.CloseConnection()
                End If
                m_Log.Error("Fehler bei PublishAllInternal", ex)
            End Try
        End Sub

        ''' <summary>
        ''' For each floor key of the document, loads the versions and the inherited security
        ''' policy, then publishes the data of every version; the function never sets a result, so
        ''' it returns 0.
        ''' </summary>
        Public Function PublishAll(ByVal Doc As TORTERIO.XMLStructure.XMLDocument.XMLDoc) As Integer Implements XMLStructure.IElementsDataProvider.PublishAll

            Try

                m_Log.Debug("PublishAll mit Dokument:" & Doc.XMLPath)
                Dim GesIds() As String = ObjectKeyProvider.GetFloorIds_FromROOMs_Arr(Doc)

                If GesIds IsNot Nothing Then
                    m_Log.Debug(GesIds.Length & " Objektschluessel im Dokument gefunden.")
                    For Each GesId As String In GesIds

                        ' Substring(0, 6) needs keys of at least six characters; a shorter key
                        ' throws, and the outer Catch then skips all remaining keys.
                        Dim KostVers As DataTable = FMVersionLayer.GetVersionBestandByBerIdAndRKVId(m_ds, 4, GesId.Substring(0, 6))

                        Dim KostDBSP As DRARALIOSecurityPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend("Kostenstellen_Bestand", GesId)
                        m_Log.DebugFormat("Eigenschaften werden exportiert von: {0}, SecPolicy - Read: {1}, Write: {2}, Level: {3}", GesId, KostDBSP.AllowRead, KostDBSP.AllowWrite, KostDBSP.GroupLevel)
                        For Each dr As DataRow In KostVers.Rows
                            ' The key is quoted here so PublishAllInternal uses it as given;
                            ' ClearPrevData False keeps data from earlier keys and versions.
                            PublishAllInternal(CInt(dr.Item("ID")), KostDBSP.AllowRead, False, "'" & GesId.Replace("'", "''") & "'")
                        Next
                    Next

                Else
                    m_Log.Debug("Keine Objektschluessel im Plan gefunden.")
                End If

            Catch ex As Exception
                m_Log.Error("Fehler bei PublishAll", ex)
            End Try

        End Function

        ''' <summary>
        ''' Es wird eine NIE verwendete Methode die die Deklaration des IElementsDataProvider-Interfaces erfüllen soll
        ''' </summary>
        Public Function PublishData(ByVal Doc As XMLDoc) As Integer Implements IElementsDataProvider.PublishData


        End Function


        ''' <summary>
        ''' Konkreter/Erster Part dieser Anwendung
        ''' Veröffentlicht Kostenstellen-(MEHREREN)Informationen zu den Räumen, von Hand AUSGEWAHLT(Datazeile-Table), 
        ''' </summary>
        Public Function PublishData(ByVal data As IList) As Integer Implements IElementsDataProvider.PublishData

            ' An empty list publishes nothing and triggers no refresh; the function never sets a
            ' result and returns 0.
            If data.Count > 0 Then

                ''Property anzeigen
                '' <PropertyDefinition Name="KOSTBereich" EnumVals="*" Title="Bereich" ToolTip="Bereich der Kostenstelle" RefKey="F" Description="Bereich der Kostenstelle" />
                ''<PropertyDefinition Name="KOST" EnumVals="*" Title="Kostenstelle" ToolTip="Kostenstelle" RefKey="F" Description="Kostenstelle" />
                Dim KostManProps As Dictionary(Of String, PropertyValue)
                Dim KostManProp As PropertyValue

                ' <PropertyDefinition Name="KOSTS" EnumVals="*" Title="Kostenstellen" ToolTip="Kostenstellen" RefKey="F" Description="Query für Kostenstellen" />
                Dim Kostenstellen As String

                ' <PropertyDefinition Name="KOSTS2" EnumVals="*" Title="Kostenstellen (%)" ToolTip="Kostenstellen (%)" RefKey="F" Description="Query für Kostenstellen" />
                Dim Kostenstellen2 As String

                ' <PropertyDefinition Name="KOSTENmitID" EnumVals="*" Title="Kostenstellen (ID)" ToolTip="Kostenstellen (ID)" RefKey="F" Description="Query für Kostenstellen" />
                Dim KostenstellenID As String

                ' <PropertyDefinition Name="KOSTENID" EnumVals="*" Title="KostenID" ToolTip="KostenID" RefKey="F" Description="Query für Kosten-Id" />
                Dim KostenstellenIDZ As String


                ' Alle KOSTENstellen des Raumes...(z.B. zwei Kostenstellen)
                ' MB, in den Schnittmengen...

                '1.) Summe aller MBs? Rundungen einer Zeile führen ja dazu, dass sich die Summe der Schnittmengen auf die Summe 
                '    der Rundungen addiert...

                ' Alle Rundungsdifferenzen aufsummieren
                Dim rundungssumme = From row As DataRow In data
                                    Group By RKV_ID = row("RKV_ID") Into Group, sumKstRound = Sum(Math.Round(CDbl(row("PROZENT")), KostPrec))

                ' Each group is one room (RKV_ID) with all its cost shares, plus the sum of the
                ' shares each rounded to KostPrec places; e.g. 33.333, 33.333, 33.334 give 33.33 ×
                ' 3 = 99.99.
                Dim raumGruppen = From y In rundungssumme
                                      Select y.Group, rkvid = y.RKV_ID, y.sumKstRound
                                      Order By rkvid, sumKstRound


                For Each ugruppe In raumGruppen

                    ' Room-level values (area, Bereich, version, groups) are read from the first
                    ' row and taken as equal for all rows of the room.
                    Dim firstkostRow As DataRow = ugruppe.Group(0)
                    ' The largest share takes the rounding remainder; with equal shares the one
                    ' first in group order is picked.
                    Dim maxKostRow As DataRow = (From y In ugruppe.Group
                                                 Order By y("PROZENT") Descending).FirstOrDefault

                    ' When the rounded shares miss 100, the difference is added to PROZENT of the
                    ' largest row in the table itself; e.g. 99.99 gives 0.01, so 33.334 becomes
                    ' 33.344 and shows as 33.34, and the rounded sum is 100.
                    If ugruppe.sumKstRound <> 100 Then


                        ''Die Prozentzahlen der vier oder mehr KOSTENstellen runden! 
                        Dim differenz = Math.Round(100 - ugruppe.sumKstRound, KostPrec)


                        'zu jemandem 7,8 oder 9ner alles auf Runden! 

                        'Nun der Kostenstelle den Rest geben.
                        maxKostRow("PROZENT") += differenz

                    End If

                    ' Accumulators are reset per room; a new dictionary per room is required
                    ' because each one is handed over by PublishInformation.
                    Kostenstellen = ""
                    Kostenstellen2 = ""
                    KostenstellenID = ""
                    KostenstellenIDZ = ""

                    ' Keys are added once each per room, so Add never meets a duplicate within one
                    ' dictionary.
                    KostManProps = New Dictionary(Of String, PropertyValue)

                    ' The query is deferred and runs at Sum, after the PROZENT adjustment above.
                    ' Each share's area is FLAECHE / 100 × rounded share, rounded to AreaPrec
                    ' places; rows without an area are skipped.
                    Dim prozentFlaeche = From dr In ugruppe.Group
                                         Where Not IsDBNull(dr.Item("FLAECHE"))
                                         Select Math.Round(CDbl(dr.Item("FLAECHE")) / 100 * Math.Round(CDbl(dr.Item("PROZENT")), KostPrec), AreaPrec)

                    ' Example: FLAECHE 10, shares 33.33, 33.33, 33.34 give 3.33 each, in all 9.99;
                    ' the room's area less this sum is the 0.01 that the largest share's line
                    ' shows in addition.
                    Dim FlaecheFlo As Double = prozentFlaeche.Sum()
                    FlaecheFlo = Math.Round(FlaecheFlo, AreaPrec)

                    ' A room without an area has no rounding difference; GetKostRowInfo then shows
                    ' the shares alone.
                    Dim diffsum As Double = If(IsDBNull(firstkostRow.Item("FLAECHE")), 0, Math.Round(firstkostRow.Item("FLAECHE") - FlaecheFlo, AreaPrec))

                    ' Cnt starts at 0, so the lines in KOSTS2 are labelled KSt0, KSt1 and so on.
                    For Cnt As Integer = 0 To ugruppe.Group.Count - 1

                        Dim kostRow As DataRow = ugruppe.Group(Cnt)

                        'Kostenstelle
                        Kostenstellen += kostRow.Item("NAME").ToString() + " (" + FormatNumber(kostRow.Item("PROZENT"), KostPrec) + "), "
                        ' Only the row picked as maxKostRow gets the area difference; all other
                        ' rows get 0.
                        Kostenstellen2 += vbNewLine + GetKostRowInfo(kostRow, Cnt, If(kostRow.Equals(maxKostRow), diffsum, 0))
                        ' DataRow column lookup ignores case, so "kosten_id" reads the KOSTEN_ID
                        ' column.
                        KostenstellenID &= kostRow.Item("NAME").ToString() & " (" & kostRow.Item("kosten_id") & "), "
                        KostenstellenIDZ += kostRow.Item("kosten_id").ToString() & ", "

                    Next


                    ' TrimEnd removes every trailing comma and space, which drops the final ", "
                    ' separator; a last name that ends in a comma or space loses it too.
                    Kostenstellen = Kostenstellen.TrimEnd(", ".ToCharArray())
                    ' Removes the line break that each entry in KOSTS2 starts with, so the list
                    ' does not open with an empty line.
                    Kostenstellen2 = Kostenstellen2.TrimStart(vbNewLine.ToCharArray())
                    KostenstellenID = KostenstellenID.TrimEnd(", ".ToCharArray())
                    KostenstellenIDZ = KostenstellenIDZ.TrimEnd(", ".ToCharArray())


                    'Ausgabe
                    KostManProp = New PropertyValue("KOST", If(ugruppe.Group.Count = 1, firstkostRow.Item("NAME"), "**MB**"), "Kostenstelle", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    ' "Kostenstelle die zu der geoObjektid beziglich verschneidung!!!"
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    ' KOST, added just before, holds the single cost-centre name or "**MB**" when
                    ' the room has more than one share; KOSTS lists each name with its rounded
                    ' share.
                    KostManProp = New PropertyValue("KOSTS", Kostenstellen, "Kostenstellen", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    KostManProp = New PropertyValue("KOSTS2", Kostenstellen2, "Kostenstellen (%)", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    KostManProp = New PropertyValue("KOSTENmitID", KostenstellenID, "Kostenstelle (ID)", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    KostManProp = New PropertyValue("KOSTENID", KostenstellenIDZ, "KostenID", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)


                    ' like kostmanview-popup....
                    KostManProp = New PropertyValue("KOSTBereich", firstkostRow.Item("Bereich").ToString, "Bereich", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    ' Bereich comes from the first row only, as do the version and group values
                    ' below.
                    KostManProps.Add(KostManProp.Name, KostManProp)


                    'Ausgabe Kostenstellen-Beschreibung
                    If firstkostRow.Table.Columns.Contains("BESCHREIBUNG") Then
                        ' Added only when the table has a BESCHREIBUNG column, so tables without
                        ' it still publish.
                        KostManProp = New PropertyValue("KOSTBeschr", firstkostRow.Item("BESCHREIBUNG"), "Beschreibung", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                        KostManProps.Add(KostManProp.Name, KostManProp)
                    End If

                    'versions-Eigenschaften
                    KostManProp = New PropertyValue("KOSTVersion", firstkostRow.Item("Version").ToString, "Version", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    ' Version values are the same for every row of a group because the query
                    ' filters on the given version.
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    KostManProp = New PropertyValue("KOSTVersName", firstkostRow.Item("VERS_Name").ToString, "Versionsname", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    KostManProp = New PropertyValue("KOSTVersID", firstkostRow.Item("Vers_ID").ToString, "Versions-Id", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    ' Organisationsgruppen, personenbezogenes
                    KostManProp = New PropertyValue("OGroup", firstkostRow.Item("OGROUP").ToString, "OGroup", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)

                    KostManProp = New PropertyValue("UGroup", firstkostRow.Item("UGROUP").ToString, "UGroup", "Kostenstellenmanagement", String.Empty, GetType(String).FullName)
                    KostManProps.Add(KostManProp.Name, KostManProp)


                    ' All properties of the room are published under its RKV_ID; the same key is
                    ' used with Nothing when PublishAllInternal clears earlier data.
                    m_PManager.PublishInformation("GarlaRen.LROOEDataCollector", "KOSTMan", ugruppe.rkvid, KostManProps) ' der gesamte Raum mit allen KOSTENstelleninfos...

                Next

                'Eigenschafts-färbung triggern.
                m_PManager.PublishInformation("Eigenschaftenfärbung", "KOSTMan", Nothing, Nothing)
                ' Runs once per call after all rooms: labelling is triggered after colouring, then
                ' the manager is told that "KOSTMan" data changed.
                m_PManager.PublishInformation("Beschriften", "KOSTMan", Nothing, Nothing)
                m_PManager.CollectedDataChanged("KOSTMan")

            End If

        End Function


        ''' <summary>
        ''' Builds one line of KOSTS2 in three forms: with share and area, with share only when
        ''' there is no area, or just the ID. Example: Cnt 0, ID 17, 33.34 %, area 10, diffArea 0.01
        ''' gives "KSt0: 17 33.34% 3.34m2" (decimal sign per current culture).
        ''' </summary>
        Private Function GetKostRowInfo(ByVal dr As DataRow, ByVal Cnt As Integer, ByVal diffArea As Double) As String

            If Not IsDBNull(dr.Item("PROZENT")) AndAlso Not IsDBNull(dr.Item("FLAECHE")) Then
                ' The area is worked out the same way as in PublishData, so adding diffArea makes
                ' the displayed areas add up to the room area.
                Dim kostArea As Double = Math.Round(CDbl(dr.Item("FLAECHE")) / 100 * Math.Round(CDbl(dr.Item("PROZENT")), KostPrec), AreaPrec) + diffArea
                Return "KSt" & Cnt & ": " & dr.Item("KOSTEN_ID") & " " & FormatNumber(CDbl(dr.Item("PROZENT")), KostPrec) & "% " & FormatNumber(kostArea, AreaPrec) & "m2"
            ElseIf Not IsDBNull(dr.Item("PROZENT")) Then
                Return "KSt" & Cnt & ": " & dr.Item("KOSTEN_ID") & " " & FormatNumber(CDbl(dr.Item("PROZENT")), KostPrec) & "%"
            Else
                Return "KSt" & Cnt & ": " & dr.Item("KOSTEN_ID")
            End If

        End Function

        ''' <summary>
        ''' Queries are not supported (SupportsQuery returns False), so this always returns Nothing.
        ''' </summary>
        Public Function QueryData(ByVal Doc As XMLDoc) As Object Implements IDataProvider.QueryData
            Return Nothing
        End Function

        ''' <summary>
        ''' Formatierte Ausgabe in unterschiedluicher Genauigkeit
        ''' </summary>
        Private Function FormatNumber(ByVal value As Double, ByVal prec As Integer) As String
            ' Rounds first, then formats with "N" and the given precision, which uses the current
            ' culture's group and decimal separators; e.g. 1234.5 with precision 2 gives
            ' "1,234.50" in an English culture.
            Return Format(Math.Round(value, prec), "N" & prec)
        End Function

        ''' <summary>
        ''' Capability flags read by the plug-in framework: publishing all data and publishing from
        ''' a document are marked as supported, queries and publishing from data are not.
        ''' </summary>
        Public ReadOnly Property SupportsPublishDataByData() As Boolean Implements XMLStructure.IDataProvider.SupportsPublishDataByData
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property SupportsPublishDataByDoc() As Boolean Implements XMLStructure.IDataProvider.SupportsPublishDataByDoc
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property SupportsPulishAll() As Boolean Implements XMLStructure.IDataProvider.SupportsPulishAll
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property SupportsQuery() As Boolean Implements XMLStructure.IDataProvider.SupportsQuery
            Get
                Return False
            End Get
        End Property

        Private Function GetSqlPublishAllKostNew() As String


            Try

                Return "" &
            "SELECT " & vbNewLine &
            "QRR_RAUM.RKV_ID, T_FM_BELEGKOSTEN.PROZENT, T_FM_BELEGKOSTEN.CHDAT,T_KOSTEN.ID AS KOSTEN_ID," & vbNewLine &
            "T_KOSTEN.[NAME],T_KOSTEN.BESCHREIBUNG,T_KOSTEN.OGROUP,T_KOSTEN.UGROUP,QRR_RAUM.FLAECHE as flaeche," & vbNewLine &
            "T_FM_VERSION.ID AS VERS_ID,T_FM_VERSION.VERSION,T_FM_VERSION.NAME AS VERS_NAME,T_KOSTEN.BEREICH,'R' as Unterscheidung" & vbNewLine &
            "FROM QRR_RAUM" & vbNewLine &
            "LEFT JOIN T_FM_BELEGKOSTEN  ON QRR_RAUM.RKV_ID  = T_FM_BELEGKOSTEN.RKV_ID" & vbNewLine &
            "LEFT JOIN T_KOSTEN ON T_KOSTEN.ID = T_FM_BELEGKOSTEN.KOSTEN_ID" & vbNewLine &
            "LEFT JOIN T_FM_VERSION ON T_FM_BELEGKOSTEN.VERS_ID = T_FM_VERSION.ID" & vbNewLine &
            "WHERE SubString(QRR_RAUM.RKV_ID,1,14) in (@gesid) " & vbNewLine &
            "and T_FM_BELEGKOSTEN.VERS_ID in (@kversid)" & vbNewLine &
            "union " & vbNewLine &
            "SELECT " & vbNewLine &
            "QRR_PARKPLATZ.RKV_ID, T_FM_BELEGKOSTEN.PROZENT, T_FM_BELEGKOSTEN.CHDAT,T_KOSTEN.ID AS KOSTEN_ID," & vbNewLine &
            "T_KOSTEN.[NAME],T_KOSTEN.BESCHREIBUNG,T_KOSTEN.OGROUP,T_KOSTEN.UGROUP,QRR_PARKPLATZ.FLAECHE as flaeche," & vbNewLine &
            "T_FM_VERSION.ID AS VERS_ID,T_FM_VERSION.VERSION,T_FM_VERSION.NAME AS VERS_NAME,T_KOSTEN.BEREICH,'P'" & vbNewLine &
            "FROM QRR_PARKPLATZ" & vbNewLine &
            "LEFT JOIN T_FM_BELEGKOSTEN  ON QRR_Parkplatz.RKV_ID  = T_FM_BELEGKOSTEN.RKV_ID" & vbNewLine &
            "LEFT JOIN T_KOSTEN ON T_KOSTEN.ID = T_FM_BELEGKOSTEN.KOSTEN_ID" & vbNewLine &
            "LEFT JOIN T_FM_VERSION ON T_FM_BELEGKOSTEN.VERS_ID = T_FM_VERSION.ID" & vbNewLine &
            vbNewLine &
            "WHERE SubString(QRR_PARKPLATZ.RKV_ID,1,14) in (@gesid) " & vbNewLine &
            "and T_FM_BELEGKOSTEN.VERS_ID in (@kversid)" & vbNewLine &
            "order by qrr_raum.rkv_id,bereich" & vbNewLine

            Catch ex As Exception
                ' A failure while building the text is shown to the user with its message rather
                ' than passed on.
                LogHandler.ShowError(GetType(KOSTDataProvider), "Fehler beim SQL auslesen " & vbNewLine & ex.Message, ex)
            End Try

        End Function
    End Class

End Namespace
