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
''' Answers modal message boxes from a timer, in order (default OK/Yes), keeping each message's
''' text; runs an action on other modal dialogs once they show.
''' </summary>
Public Class Prompts
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly m_Answers As New Queue(Of DialogResult)
    Private ReadOnly m_Dialogs As New Queue(Of Action(Of Form))
    Private ReadOnly m_Seen As New HashSet(Of Form)
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 30}

    Public Sub New(ParamArray answers As DialogResult())
        For Each a In answers
            m_Answers.Enqueue(a)
        Next
        m_Timer.Start()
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
                Console.WriteLine("MSGBOX: " & Texts.Last())
                Dim answer = If(m_Answers.Count > 0, m_Answers.Dequeue(), DialogResult.Yes)
                f.BeginInvoke(Sub() f.DialogResult = answer)
            ElseIf m_Dialogs.Count > 0 Then
                Dim action = m_Dialogs.Dequeue()
                f.BeginInvoke(Sub() action(f))
            End If
        Next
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

    Public Sub Click(parent As Control, name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    ''' <summary>Raises CellContentClick of a grid as a click on that cell does.</summary>
    Public Sub ClickCell(dg As DataGridView, column As String, row As Integer)
        Dim m = GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(dg, {New DataGridViewCellEventArgs(dg.Columns(column).Index, row)})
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
