' The host's part, and nothing more: opens the database, signs a user in, loads the plug-in and
' offers its dialogs, plans, reports and the published room data.
' Usage: Example.exe [database.db] [user name] [plan.xml]
Imports System.Configuration
Imports System.Globalization
Imports System.Threading
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.Common
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.XMLDocument

Public Module Program

    <STAThread>
    Public Sub Main(ByVal args As String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        Application.EnableVisualStyles()
        ' Without arguments the database is the relative path garlaren.db, resolved against the
        ' current directory. With only one argument the user name is Nothing, so SignIn takes the
        ' lowest-ID IXUSER row or a placeholder user.
        Dim host As New FHost(If(args.Length > 0, args(0), "garlaren.db"), If(args.Length > 1, args(1), Nothing))
        ' The plan from the third argument opens when the window first appears, not before
        ' Application.Run.
        If args.Length > 2 Then AddHandler host.Shown, Sub() host.OpenPlan(args(2))
        Application.Run(host)
    End Sub

End Module

''' <summary>
''' The one window: it owns the data source, the plug-in manager and the module's control. It
''' rebuilds its room grid when the manager raises DataChanged, when a module dialog asks for a
''' reload, and when a plan is opened or closed.
''' </summary>
Public Class FHost
    Inherits Form

    Private ReadOnly m_ds As TORTERIODataSource
    ''' <summary>
    ''' KostMan registers the cost-centre data provider on this manager, and ShowRooms reads the
    ''' published room values back from it.
    ''' </summary>
    Private ReadOnly m_PManager As New PlugInManager
    Private ReadOnly m_KostMan As KostMan
    Private ReadOnly m_Plugin As New KostenstelleMgmt
    ''' <summary>
    ''' Whole-row selection lets the SelectionChanged handler pass every selected row's Raum value
    ''' on as a room key.
    ''' </summary>
    Private ReadOnly m_Rooms As New DataGridView With {.Name = "dgRooms", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                       .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
    ''' <summary>
    ''' Maximum is raised so any positive cost version can be entered; ShowReports turns the Decimal
    ''' value into an Integer with CInt.
    ''' </summary>
    Private ReadOnly m_Version As New NumericUpDown With {.Name = "numVersion", .Maximum = Integer.MaxValue}
    Private ReadOnly m_GVers As New TextBox With {.Name = "tbGVers"}
    ''' <summary>
    ''' Nothing while no plan is open; Reload then publishes nothing and ShowRooms lists no rows.
    ''' </summary>
    Private m_Plan As XMLDoc

    Public Sub New(ByVal dbFile As String, ByVal userName As String)
        ' This is checked before anything touches the database, so a fresh file gets Schema.sql
        ' from the program folder before SignIn queries IXUSER.
        Dim isNew = Not File.Exists(dbFile)
        m_ds = New TORTERIODataSource(dbFile)
        If isNew Then m_ds.ExcecuteNonQuery(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql")))
        SignIn(userName)
        ' The path is relative to the program folder; if the ReportsPath app setting is absent,
        ' Path.Combine throws here.
        PlugInManager.ReportsPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("ReportsPath"))
        m_KostMan = New KostMan(m_PManager, m_ds)
        ' DataChanged only redraws the grid from what is already published; it does not publish
        ' the plan again.
        AddHandler m_PManager.DataChanged, Sub() ShowRooms()
        m_Plugin.DataSource = m_ds

        ' The title reads CurrentUser, so SignIn must have run before this line.
        Text = "GarlaRen - " & DRARALIOSecurityProvider.CurrentUser.Name
        Size = New Size(1000, 600)
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        AddButton(bar, "cmdVerwaltung", "Kostenstellen verwalten", Sub() ShowModuleDialog("KostenstellenVerwaltung"))
        AddButton(bar, "cmdImportExport", "Import/Export", Sub() ShowModuleDialog("KostenstellenImportExport"))
        AddButton(bar, "cmdPlan", "Plan öffnen", AddressOf ChoosePlan)
        AddButton(bar, "cmdPlanClose", "Plan schließen", AddressOf ClosePlan)
        bar.Controls.Add(New Label With {.Text = "Kostenversion:", .AutoSize = True, .Margin = New Padding(12, 8, 0, 0)})
        bar.Controls.Add(m_Version)
        bar.Controls.Add(New Label With {.Text = "Grobbelegungsversion:", .AutoSize = True, .Margin = New Padding(12, 8, 0, 0)})
        bar.Controls.Add(m_GVers)
        AddButton(bar, "cmdBerichte", "Berichte", AddressOf ShowReports)
        ' The Fill grid is added before the Top bar because WinForms docks from the back of the
        ' z-order: the bar takes its strip first and the grid fills the rest.
        Controls.Add(m_Rooms)
        Controls.Add(bar)
        Controls.Add(m_Plugin)
        ' The "Raum" column name must match the one ShowRooms creates; an empty selection passes
        ' an empty array.
        AddHandler m_Rooms.SelectionChanged, Sub() ObjectKeyProvider.SetSelection(m_Rooms.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Raum").Value)).ToArray())
    End Sub

    ''' <summary>Signs in the IXUSER user of that name, else the first one, else a user with ID 0.</summary>
    Private Sub SignIn(ByVal userName As String)
        ' Ordering by ID makes the fallback below the lowest-ID user.
        Dim users = m_ds.RunQuery("select ID, NAME, ORGANISATION from IXUSER order by ID")
        Dim user = If(users.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CStr(r("NAME")) = userName), users.Rows.Cast(Of DataRow).FirstOrDefault())
        ' ORGANISATION goes through ToString, so a DBNull becomes an empty string.
        DRARALIOSecurityProvider.CurrentUser = If(user Is Nothing,
            New DRARALIO.DRARALIOUser With {.ID = 0, .Name = If(userName, "Benutzer")},
            New DRARALIO.DRARALIOUser With {.ID = CInt(user("ID")), .Name = CStr(user("NAME")), .Organisation = user("ORGANISATION").ToString})
    End Sub

    Private Sub AddButton(ByVal bar As Control, ByVal name As String, ByVal caption As String, ByVal action As Action)
        Dim cmd As New Button With {.Name = name, .Text = caption, .AutoSize = True}
        ' The lambda drops Click's sender and arguments so that parameterless actions can be
        ' wired.
        AddHandler cmd.Click, Sub() action()
        bar.Controls.Add(cmd)
    End Sub

    Private Sub ShowModuleDialog(ByVal dialogName As String)
        Dim e As New RkvDesktopBridge.ModuleDialogEventArgs(dialogName)
        m_Plugin.OnShowModuleDialog(Me, e)
        ' The module reports through ShouldReload on the same args object, and only then is the
        ' plan published again.
        If e.ShouldReload Then Reload()
    End Sub

    ''' <summary>The host keeps the Grobbelegungsversion in the session (left empty: none) and opens the reports.</summary>
    Private Sub ShowReports()
        Dim gvers As Integer
        ' Without CObj, If would type both branches as Integer and store 0 instead of Nothing.
        ' TryParse follows the German culture set in Main.
        SessionService.Set("GVERS", If(Integer.TryParse(m_GVers.Text, gvers), CObj(gvers), Nothing))
        ' The session must be set first, because the Grobbelegungsversion reaches the reports only
        ' through it, while the cost version travels in the event args.
        m_Plugin.Reports_Click(Me, New RkvDesktopBridge.ShowReportEventArgs(CInt(m_Version.Value)))
    End Sub

    Private Sub ChoosePlan()
        Using dlg As New OpenFileDialog With {.Filter = "Plan|*.xml"}
            ' Cancelling leaves the current plan open.
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenPlan(dlg.FileName)
        End Using
    End Sub

    Public Sub OpenPlan(ByVal fileName As String)
        ' m_Plan is replaced before Reload, which publishes from it.
        m_Plan = New XMLDoc(fileName)
        ObjectKeyProvider.CurrentPlan = m_Plan
        Reload()
    End Sub

    Private Sub ClosePlan()
        m_Plan = Nothing
        ObjectKeyProvider.ClosePlan()
        ' Nothing is published for an absent plan, so the grid shows the four columns with no
        ' rows.
        ShowRooms()
    End Sub

    ''' <summary>Publishes the plan's data again and shows it.</summary>
    Private Sub Reload()
        If m_Plan IsNot Nothing Then m_PManager.PublishAll(m_Plan)
        ShowRooms()
    End Sub

    Private Sub ShowRooms()
        Dim dt As New DataTable
        ' The table is rebuilt on every call with string columns, and "Raum" is the column the
        ' SelectionChanged handler reads.
        For Each col In {"Raum", "KOST", "KOSTS2", "KOSTBereich"}
            dt.Columns.Add(col)
        Next
        If m_Plan IsNot Nothing Then
            For Each key In m_Plan.GetRoomKeys()
                ' The lookup is made per room key; Value turns a missing dictionary or missing
                ' property into an empty cell.
                Dim props = m_PManager.GetPublished("GarlaRen.LROOEDataCollector", "KOSTMan", key)
                dt.Rows.Add(key, Value(props, "KOST"), Value(props, "KOSTS2"), Value(props, "KOSTBereich"))
            Next
        End If
        m_Rooms.DataSource = dt
        ' Wrapping lets long values span lines, and the row heights below are then set to fit
        ' them.
        m_Rooms.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        m_Rooms.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        ' Mono's AutoResizeRows leaves lines out: each row takes the height of its tallest text.
        For Each row As DataGridViewRow In m_Rooms.Rows
            ' MeasureText gets no width, so only explicit line breaks count. For example, a value
            ' with two lines gets twice a line's height plus 6 pixels.
            row.Height = row.Cells.Cast(Of DataGridViewCell).Max(Function(c) TextRenderer.MeasureText(CStr(c.Value), m_Rooms.Font).Height) + 6
        Next
    End Sub

    Private Shared Function Value(ByVal props As Dictionary(Of String, PropertyValue), ByVal name As String) As String
        ' Convert.ToString gives an empty string for a property whose value is Nothing.
        Return If(props IsNot Nothing AndAlso props.ContainsKey(name), Convert.ToString(props(name).Value), "")
    End Function

End Class
