' Plain stand-in for the host's report window (the report renderer is not rebuilt): a report is a
' file in ReportsPath\<category>\. "<name>.sql" runs on the given connection and its rows show in a
' grid with the report parameters as text; "<name>.xlsx" is an Excel report that the plug-in writes.
' Also a stand-in for Microsoft.Reporting.WinForms.ReportParameter, whose package is not served.
Imports System.Data.Common
Imports System.IO
Imports System.Security
Imports TORTERIO.XMLStructure

Namespace Microsoft.Reporting.WinForms

    ''' <summary>
    ''' Unlike the ReportViewer's ReportParameter, whose Name can be set and whose values sit in a
    ''' Values collection, this stub holds a read-only Name and a single Value.
    ''' </summary>
    Public Class ReportParameter
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As String

        Public Sub New(ByVal name As String, ByVal value As String)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class

End Namespace

Namespace TORTERIO.BLL.Reporting

    Public Enum ReportWindowStyle
        None
    End Enum

    Public Enum EnumReportAusgabe
        SamePage
    End Enum

    Public Class UpdateReportDataSetEventArgs
        Inherits EventArgs

        Public Enum ReportTypes
            Report
            Excel
        End Enum

        Public Property ReportName As String
        Public Property ReportPath As String
        Public Property ReportType As ReportTypes
        Public Property Data As DataTable
        Public Property UpdatedData As DataTable
    End Class

    Public Class ucReports
        Inherits UserControl

        Public ReadOnly cmbReports As New ComboBox With {.Name = "cmbReports", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
        Public ReadOnly dtpVon As New DateTimePicker With {.Name = "dtpVon", .Visible = False}
        Public ReadOnly dtpBis As New DateTimePicker With {.Name = "dtpBis", .Visible = False}
        Public ReadOnly dgReport As New DataGridView With {.Name = "dgReport", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Public ReadOnly lblParameter As New Label With {.Name = "lblParameter", .AutoSize = True}
        Friend ReadOnly Buttons As New Dictionary(Of String, Button)

        Public Event ReportChanged As EventHandler
        Public Event ButtonClicked(ByVal name As String)

        Public Sub New(ByVal reportFiles As String())
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            cmbReports.Items.AddRange(reportFiles.Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToArray())
            bar.Controls.AddRange({cmbReports, dtpVon, dtpBis})
            For Each caption In {"Anzeigen", "Anordnen", "Minimieren", "Wiederherstellen"}
                Dim cmd As New Button With {.Name = "cmd" & caption, .Text = caption, .AutoSize = True}
                AddHandler cmd.Click, Sub() RaiseEvent ButtonClicked(cmd.Name)
                Buttons.Add(cmd.Name, cmd)
                bar.Controls.Add(cmd)
            Next
            bar.Controls.Add(lblParameter)
            Controls.Add(dgReport)
            Controls.Add(bar)
            AddHandler cmbReports.SelectedIndexChanged, Sub() RaiseEvent ReportChanged(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property SelectedReport As Object
            Get
                Return cmbReports.SelectedItem
            End Get
        End Property

        Public Sub ShowDateControls(ByVal von As Date, ByVal bis As Date)
            dtpVon.Value = von
            dtpBis.Value = bis
            dtpVon.Visible = True
            dtpBis.Visible = True
        End Sub

        Public Sub HideDateControls()
            dtpVon.Visible = False
            dtpBis.Visible = False
        End Sub
    End Class

    Public Class FReports
        Inherits Form

        Public Event ArrangeReportWindows As EventHandler
        Public Event MinimizeReportWindows As EventHandler
        Public Event RestoreReportWindows As EventHandler
        Public Event UpdateReportDataSetEvent(ByVal sender As Object, ByVal e As UpdateReportDataSetEventArgs)
        Public Event ReportNameChangedEvent As EventHandler

        Public ReadOnly Property ID As Guid = Guid.NewGuid
        Public ReadOnly Property SQLParameters As New Dictionary(Of String, Object)
        Public ReadOnly Property ReportParameters As New List(Of Microsoft.Reporting.WinForms.ReportParameter)
        Public Property SelectedObjects As String
        Public Property ObjectList As String()
        Public ReadOnly Reports As ucReports

        Private ReadOnly m_Folder As String
        Private ReadOnly m_Connection As DbConnection

        Public Sub New(ByVal reportsPath As String, ByVal category As String, ByVal objectList As String(), ByVal connection As DbConnection,
                       ByVal selectedObjects As String, ByVal userName As String, ByVal style As ReportWindowStyle, ByVal ausgabe As EnumReportAusgabe)
            m_Folder = Path.Combine(reportsPath, category)
            m_Connection = connection
            Me.ObjectList = objectList
            Me.SelectedObjects = selectedObjects
            Text = "Berichte " & category & " - " & userName
            Size = New Size(900, 600)
            Dim files = If(Directory.Exists(m_Folder), Directory.GetFiles(m_Folder).Where(Function(f) f.EndsWith(".sql") OrElse f.EndsWith(".xlsx")).OrderBy(Function(f) f).ToArray(), New String() {})
            Reports = New ucReports(files) With {.Dock = DockStyle.Fill}
            Controls.Add(Reports)
            AddHandler Reports.ReportChanged, Sub(s, e) RaiseEvent ReportNameChangedEvent(s, e)
            AddHandler Reports.ButtonClicked, AddressOf OnButton
        End Sub

        Public ReadOnly Property SelectedReport As Object
            Get
                Return Reports.SelectedReport
            End Get
        End Property

        Private Sub OnButton(ByVal name As String)
            Select Case name
                Case "cmdAnzeigen" : ShowReport()
                Case "cmdAnordnen" : RaiseEvent ArrangeReportWindows(Me, EventArgs.Empty)
                Case "cmdMinimieren" : RaiseEvent MinimizeReportWindows(Me, EventArgs.Empty)
                Case "cmdWiederherstellen" : RaiseEvent RestoreReportWindows(Me, EventArgs.Empty)
            End Select
        End Sub

        ''' <summary>Runs the selected report and shows its rows (the handler's UpdatedData when set).</summary>
        Public Sub ShowReport()
            Dim name = CStr(SelectedReport)
            If name Is Nothing Then Return
            Dim args As New UpdateReportDataSetEventArgs With {.ReportName = name}
            If File.Exists(Path.Combine(m_Folder, name & ".sql")) Then
                args.ReportPath = Path.Combine(m_Folder, name & ".sql")
                args.Data = RunSql(File.ReadAllText(args.ReportPath))
            Else
                args.ReportPath = Path.Combine(m_Folder, name & ".xlsx")
                args.ReportType = UpdateReportDataSetEventArgs.ReportTypes.Excel
            End If
            RaiseEvent UpdateReportDataSetEvent(Me, args)
            Reports.dgReport.DataSource = If(args.UpdatedData, args.Data)
            Reports.lblParameter.Text = String.Join("; ", ReportParameters.Select(Function(p) p.Name & "=" & p.Value))
        End Sub

        Private Function RunSql(ByVal sql As String) As DataTable
            If m_Connection.State <> ConnectionState.Open Then m_Connection.Open()
            Using cmd = m_Connection.CreateCommand()
                cmd.CommandText = TORTERIODataSource.Translate(sql)
                Dim values = New Dictionary(Of String, Object)(SQLParameters)
                If Reports.dtpVon.Visible Then
                    values("@von") = Reports.dtpVon.Value
                    values("@bis") = Reports.dtpBis.Value
                End If
                For Each p In values.Where(Function(v) sql.IndexOf(v.Key, StringComparison.OrdinalIgnoreCase) >= 0)
                    Dim param = cmd.CreateParameter()
                    param.ParameterName = p.Key
                    param.Value = If(p.Value, DBNull.Value)
                    cmd.Parameters.Add(param)
                Next
                Using reader = cmd.ExecuteReader()
                    Return TORTERIODataSource.ReadTable(reader)
                End Using
            End Using
        End Function
    End Class

End Namespace

Namespace TORTERIO.BLL.Report.Excel

    Public Class ExcelReportConfig
        Public Property OutPutPath As String

        ''' <summary>The template is not filled (no Excel package): the output is written anew.</summary>
        Public Sub New(ByVal reportName As String, ByVal templatePath As String)
            OutPutPath = Path.Combine(Path.GetTempPath(), reportName & ".xml")
        End Sub
    End Class

    Public Module ExcelWriter
        ''' <summary>Writes each table of the DataSet as a worksheet of an XML spreadsheet (SpreadsheetML) to OutPutPath.</summary>
        Public Sub WriteExcel(ByVal ds As TORTERIODataSource, ByVal data As DataSet, ByVal config As ExcelReportConfig, ByVal openAfterWrite As Boolean)
            Using w As New StreamWriter(config.OutPutPath, False, Text.Encoding.UTF8)
                w.WriteLine("<?xml version=""1.0""?><?mso-application progid=""Excel.Sheet""?>")
                w.WriteLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
                For Each dt As DataTable In data.Tables
                    w.WriteLine("<Worksheet ss:Name=""" & SecurityElement.Escape(dt.TableName) & """><Table>")
                    WriteRow(w, dt.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.ColumnName)))
                    For Each row As DataRow In dt.Rows
                        WriteRow(w, row.ItemArray)
                    Next
                    w.WriteLine("</Table></Worksheet>")
                Next
                w.WriteLine("</Workbook>")
            End Using
            If openAfterWrite Then Process.Start(config.OutPutPath)
        End Sub

        Private Sub WriteRow(ByVal w As StreamWriter, ByVal values As IEnumerable(Of Object))
            w.WriteLine("<Row>" & String.Concat(values.Select(Function(v) "<Cell><Data ss:Type=""String"">" & SecurityElement.Escape(Convert.ToString(v)) & "</Data></Cell>")) & "</Row>")
        End Sub
    End Module

End Namespace
