Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports TORTERIO.XMLStructure

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A SQLite file made from the schema, and fixtures.</summary>
Public Module Db

    Public Function NewDataSource() As TORTERIODataSource
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        Dim file = Path.Combine(Path.GetTempPath(), "garlaren-" & Guid.NewGuid.ToString & ".db")
        Dim ds As New TORTERIODataSource(file)
        ds.ExcecuteNonQuery(IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql")))
        Return ds
    End Function

    ''' <summary>Inserts a cost centre valid from ab to bis.</summary>
    Public Sub AddKosten(ds As TORTERIODataSource, id As String, name As String, ab As Date, bis As Date, Optional ogroup As String = "O1", Optional ugroup As String = "U1")
        ds.ExcecuteNonQuery("insert into T_KOSTEN (ID, NAME, OGROUP, UGROUP, BEREICH, gültigAb, gültigBis) values (@id, @name, @o, @u, 'B', @ab, @bis)",
            {ds.GetNewParameter("@id", id), ds.GetNewParameter("@name", name), ds.GetNewParameter("@o", ogroup), ds.GetNewParameter("@u", ugroup), ds.GetNewParameter("@ab", ab), ds.GetNewParameter("@bis", bis)})
    End Sub

    Public Sub Exec(ds As TORTERIODataSource, sql As String)
        ds.ExcecuteNonQuery(sql)
    End Sub

    Public Function Scalar(ds As TORTERIODataSource, sql As String) As Object
        Dim dt = ds.RunQuery(sql)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function
End Module

''' <summary>
''' Answers modal message boxes from a timer, in order (default Yes/OK), keeping each message's
''' text; runs the queued actions on other modal dialogs (default: closes them).
''' </summary>
Public Class Prompts
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    ''' <summary>The types of the other modal dialogs that came up.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    Private ReadOnly m_Answers As New Queue(Of DialogResult)
    Private ReadOnly m_Dialogs As New Queue(Of Action(Of Form))
    Private ReadOnly m_Seen As New HashSet(Of Form)
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 30}

    ''' <summary>What a dialog action threw; Check rethrows it.</summary>
    Public Property Failure As Exception

    Public Sub New(ParamArray answers As DialogResult())
        For Each a In answers
            m_Answers.Enqueue(a)
        Next
        m_Timer.Start()
    End Sub

    Public Sub Answer(ParamArray answers As DialogResult())
        For Each a In answers
            m_Answers.Enqueue(a)
        Next
    End Sub

    ''' <summary>The next modal dialog that is no message box gets this action.</summary>
    Public Sub OnDialog(action As Action(Of Form))
        m_Dialogs.Enqueue(action)
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not m_Seen.Contains(x)).ToList()
            m_Seen.Add(f)
            Dim field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If field IsNot Nothing Then
                Texts.Add(CStr(field.GetValue(f)))
                Dim answer = If(m_Answers.Count > 0, m_Answers.Dequeue(), DialogResult.Yes)
                f.BeginInvoke(Sub() f.DialogResult = answer)
            Else
                Dialogs.Add(f.GetType().Name)
                Dim action = If(m_Dialogs.Count > 0, m_Dialogs.Dequeue(), Sub(x As Form) x.Close())
                f.BeginInvoke(Sub()
                                  Try
                                      action(f)
                                  Catch ex As Exception
                                      Failure = ex
                                      f.Close()
                                  End Try
                              End Sub)
            End If
        Next
    End Sub

    Public Sub Check()
        If Failure IsNot Nothing Then Throw New Exception("In a dialog: " & Failure.ToString, Failure)
    End Sub

    Public ReadOnly Property AllText As String
        Get
            Return String.Join(" | ", Texts)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
    End Sub
End Class

Public Module FormTools

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>The plug-in forms' grid.</summary>
    Public Function Grid(f As Form) As DataGridView
        Return Find(Of DataGridView)(f, "dgKosten")
    End Function

    ''' <summary>The values of a column of the grid, in row order.</summary>
    Public Function Shown(f As Form, Optional column As String = "colID") As String()
        Return Grid(f).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(column).Value)).ToArray()
    End Function

    Public Sub Click(parent As Control, name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    ''' <summary>Raises CellContentClick of a grid as a click on that cell does.</summary>
    Public Sub ClickCell(dg As DataGridView, column As String, row As Integer)
        Dim m = GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(dg, {New DataGridViewCellEventArgs(dg.Columns(column).Index, row)})
    End Sub

    ''' <summary>Answers an open-file dialog as a user does: types the path and presses Open.</summary>
    Public Sub ChooseFile(d As Form, fileName As String)
        d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
        d.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
    End Sub

    ''' <summary>Answers a folder dialog with that folder.</summary>
    Public Sub ChooseFolder(d As Form, folder As String)
        Dim owner = DirectCast(d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), FolderBrowserDialog)
        owner.SelectedPath = folder
        d.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Lets queued window messages run.</summary>
    Public Sub Pump(Optional ms As Integer = 100)
        Dim until = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub
End Module

''' <summary>
''' A database with a signed-in user (anna, ORG-A), four cost centres (00100 and 00200 current,
''' 00400 expired, 12345678 current) and three Liegenschaften, 00100 assigned to Rathaus and Schule.
''' </summary>
Public MustInherit Class DataTest
    Implements IDisposable

    Protected ReadOnly ds As TORTERIODataSource = NewDataSource()
    Protected ReadOnly p As New Prompts

    Protected Sub New()
        Exec(ds, "insert into IXUSER values (1, 'anna', 'ORG-A')")
        TORTERIO.BLL.DRARALIOSecurityProvider.CurrentUser = New TORTERIO.BLL.DRARALIO.DRARALIOUser With {.ID = 1, .Name = "anna", .Organisation = "ORG-A"}
        AddKosten(ds, "00100", "Verwaltung", #1/1/2020#, #12/31/2040#, "ORG-A", "U1")
        AddKosten(ds, "00200", "Schulamt", #1/1/2020#, #12/31/2040#, "ORG-B", "U2")
        AddKosten(ds, "00400", "Alt", #1/1/2010#, #12/31/2015#)
        AddKosten(ds, "12345678", "Lang", #1/1/2010#, #12/31/2040#)
        Exec(ds, "insert into T_LIEGENSCHAFT values ('000100', 'Rathaus'), ('000200', 'Schule'), ('000300', 'Bad')")
        Exec(ds, "insert into T_KOSTEN_LIEGENSCHAFT (KOSTENID, RKVID) values ('00100', '000100'), ('00100', '000200')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        p.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        ds.CloseConnection()
    End Sub
End Class
