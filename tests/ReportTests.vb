Imports GarlaRen
Imports TORTERIO
Imports TORTERIO.BLL.Common
Imports TORTERIO.BLL.Reporting
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure.XMLDocument

''' <summary>Report windows opened by KostenstelleMgmt.Reports_Click.</summary>
Public Class ReportTests
    Inherits DataTest

    ''' <summary>
    ''' The report's name is also the name of its SQL file in the KOSTEN folder.
    ''' </summary>
    Private Const Personen = "Kostenstellenbericht Gruppiert Detailiert mit Personen"
    Private ReadOnly m_Plugin As New KostenstelleMgmt With {.DataSource = ds}

    Public Sub New()
        ' Version 13 is the active type-2 version; 14 has the same type but is flagged 0.
        Exec(ds, "insert into T_FM_VERSION values (11, 4, '000100', '3', 'Kosten', 1), (12, 1, '000100', '3', 'Grob', 1), (13, 2, '000100', '3', 'Detail', 1), (14, 2, '000100', '2', 'Detail alt', 0)")
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "garlaren-" & Guid.NewGuid.ToString, "KOSTEN")).FullName
        File.WriteAllText(Path.Combine(folder, Personen & ".sql"),
            "select 'R1' as rkv_id, 'K1' as kosten_id, 'A' as ident union all select 'R1', 'K1', 'B' union all select 'R2', 'K1', 'C' union all select 'R1', 'K2', 'D'")
        ' This query returns rows only when both parameters arrive: the user's organisation and
        ' version 11.
        File.WriteAllText(Path.Combine(folder, "Kostenstellenbericht Liste.sql"), "select ID, NAME from T_KOSTEN where OGROUP = @ogroup and @kversid = 11")
        File.WriteAllText(Path.Combine(folder, "kostenstellenbericht_änderungen.sql"), "select ID from T_KOSTEN where gültigAb between @von and @bis")
        File.WriteAllText(Path.Combine(folder, "Raumliste.sql"), "select 1")
        File.WriteAllText(Path.Combine(folder, "Kostenuniversum.xlsx"), "")
        ' Reports are looked up below this folder, in the KOSTEN subfolder made above.
        PlugInManager.ReportsPath = Path.GetDirectoryName(folder)
        Dim plan = Path.Combine(Path.GetDirectoryName(folder), "plan.xml")
        File.WriteAllText(plan, "<plan><room key=""00010001000001R001""/><room key=""00010001000002R001""/></plan>")
        ObjectKeyProvider.CurrentPlan = New XMLDoc(plan)
        ObjectKeyProvider.SetSelection({"00010001000001R001"})
        ' GVERS comes from the session and PropertyService turns the report warnings on.
        SessionService.Set("GVERS", 5)
        PropertyService.Set("RKVView.Kostmanagement.ShowReportWarnings", True)
    End Sub

    Private Function OpenReport(Optional version As Integer = 11) As FReports
        ' The window just opened is the one not in this list, and SingleOrDefault gives Nothing
        ' when no window opened.
        Dim before = Application.OpenForms.OfType(Of FReports).ToList()
        m_Plugin.Reports_Click(Me, New RkvDesktopBridge.ShowReportEventArgs(version))
        Return Application.OpenForms.OfType(Of FReports).Except(before).SingleOrDefault()
    End Function

    Private Shared Function Run(rep As FReports, report As String) As DataTable
        rep.Reports.cmbReports.SelectedItem = report
        Click(rep, "cmdAnzeigen")
        Return DirectCast(rep.Reports.dgReport.DataSource, DataTable)
    End Function

    <Fact>
    Public Sub OpensTheWindowWithTheVersionParameters()
        Dim rep = OpenReport()
        ' @ogroup is the user's organisation, @gversid the type-1 version, @dversid the active
        ' type-2 version 13 rather than 14, and @kversid the version asked for.
        Assert.Equal("ORG-A", rep.SQLParameters("@ogroup"))
        Assert.Equal("12", rep.SQLParameters("@gversid"))
        Assert.Equal("13", rep.SQLParameters("@dversid"))
        Assert.Equal(11, rep.SQLParameters("@kversid"))
        Assert.Equal(5, rep.SQLParameters("@gvers"))
        ' The object list holds each plan room key cut to its first 14 characters.
        Assert.Equal({"00010001000001", "00010001000002"}, rep.ObjectList)
        Assert.Equal("00010001000001R001", rep.SelectedObjects)
        ' Only 00100 belongs to ORG-A, so the list report returns that single row.
        Assert.Equal({"00100"}, Run(rep, "Kostenstellenbericht Liste").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        Assert.Empty(p.Texts)
    End Sub

    <Fact>
    Public Sub WarnsWithoutGrobbelegungsversionOnlyWhenTheHostSaysSo()
        ' With no GVERS, @gvers falls back to 9999 and a warning comes up only while the host
        ' property allows it.
        SessionService.Set("GVERS", DBNull.Value)
        Dim rep = OpenReport()
        Assert.Equal(9999, rep.SQLParameters("@gvers"))
        Assert.StartsWith("Achtung es wurde keine Grobbelegungsversion eingestellt", p.Texts.Single())
        PropertyService.Set("RKVView.Kostmanagement.ShowReportWarnings", False)
        OpenReport()
        ' The second window opens without adding a text.
        Assert.Equal(1, p.Texts.Count)
    End Sub

    <Fact>
    Public Sub WithoutAPlanNoWindowOpens()
        ' Without a plan no window opens and a message says why.
        ObjectKeyProvider.ClosePlan()
        Assert.Null(OpenReport())
        Assert.StartsWith("Keine Liegenschafts oder Objektdaten in Plan gefunden!", p.Texts.Single())
    End Sub

    <Fact>
    Public Sub PersonenReportHasOneRowPerRoomAndCostCentreWithIdentsJoined()
        Dim rows = Run(OpenReport(), Personen).Rows.Cast(Of DataRow).Select(Function(r) r("rkv_id") & "-" & r("kosten_id") & ":" & r("ident"))
        ' The four raw rows are grouped by room and cost centre, the idents joined by commas;
        ' R1-K1 has A and B.
        Assert.Equal({"R1-K1:A,B", "R2-K1:C", "R1-K2:D"}, rows)
    End Sub

    <Fact>
    Public Sub ExcelReportWritesTheUniverseAndOffersToOpenIt()
        Dim output = New TORTERIO.BLL.Report.Excel.ExcelReportConfig("Kostenuniversum", "").OutPutPath
        ' Deleting the file first means the read below sees what this run wrote.
        File.Delete(output)
        ' No answers the question about opening the file, so nothing is launched.
        p.Answer(DialogResult.No)
        Run(OpenReport(), "Kostenuniversum")
        Assert.Equal({"Möchten Sie den Bericht öffnen?"}, p.Texts)
        Dim text = File.ReadAllText(output)
        Assert.Contains("Rathaus,Schule,", text)
        Assert.Contains("12345678", text)
    End Sub

    <Fact>
    Public Sub WindowsArrangeMinimizeRestoreAndFollowThePlan()
        Dim first = OpenReport()
        Dim second = OpenReport()
        Click(second, "cmdAnordnen")
        ' Arranging puts the windows side by side, each half the working area wide.
        Dim width = Screen.FromHandle(first.Handle).WorkingArea.Width \ 2
        Assert.Equal({New Point(0, 0), New Point(width, 0)}, {first.Location, second.Location})
        Assert.Equal(width, second.Width)
        Click(first, "cmdMinimieren")
        ' Minimising and restoring one window changes both; pumping lets the state messages run
        ' before the check.
        Pump(500)
        Assert.Equal({FormWindowState.Minimized, FormWindowState.Minimized}, {first.WindowState, second.WindowState})
        Click(first, "cmdWiederherstellen")
        Pump(500)
        Assert.Equal({FormWindowState.Normal, FormWindowState.Normal}, {first.WindowState, second.WindowState})

        ObjectKeyProvider.SetSelection({"00010001000002R001"})
        ' A new selection in the plan reaches every open report window.
        Assert.Equal({"00010001000002R001", "00010001000002R001"}, {first.SelectedObjects, second.SelectedObjects})
        first.Close()
        Click(second, "cmdAnordnen")
        ' With one window left, arranging gives it the full width.
        Assert.Equal(width * 2, second.Width)
        ObjectKeyProvider.ClosePlan()
        ' Closing the plan disposes the remaining window.
        Assert.True(second.IsDisposed)
    End Sub

    <Fact>
    Public Sub VersAnzeigeAndDateControlsFollowTheReport()
        Dim rep = OpenReport()
        ' Version 15 is added after the first window opened, and the second window is opened for
        ' it.
        Exec(ds, "insert into T_FM_VERSION values (15, 4, '000100', '4', 'Kosten neu', 0)")
        Dim newer = OpenReport(15)
        Run(rep, "Kostenstellenbericht Liste")
        Assert.Equal(" Vernr.: 3", rep.ReportParameters.Single(Function(x) x.Name = "VersAnzeige").Value)
        ' Parameters are only filled once a report is run, each window with its own version
        ' number.
        Assert.Empty(newer.ReportParameters)
        Run(newer, "Kostenstellenbericht Liste")
        Assert.Equal(" Vernr.: 4", newer.ReportParameters.Single().Value)
        Assert.Equal(" Vernr.: 3", rep.ReportParameters.Single().Value)
        Assert.False(rep.Reports.dtpVon.Visible)
        Run(rep, "kostenstellenbericht_änderungen")
        ' The changes report clears the version text and shows the date pickers; Raumliste hides
        ' them again.
        Assert.Equal("", rep.ReportParameters.Single().Value)
        Assert.True(rep.Reports.dtpVon.Visible)
        Run(rep, "Raumliste")
        Assert.Equal("", rep.ReportParameters.Single().Value)
        Assert.False(rep.Reports.dtpBis.Visible)
    End Sub
End Class
