' Stand-ins for the host framework's user-interface helpers: error messages, the data grid and its
' filter box, grid columns, the pick-list dialog and the theme colour.
Imports log4net
Imports TORTERIO.XMLStructure

Namespace TORTERIO

    Public Class LogHandler
        ''' <summary>Logs the error with log4net and shows the message.</summary>
        Public Shared Sub ShowError(ByVal source As Type, ByVal text As String, ByVal ex As Exception)
            LogManager.GetLogger(source).Error(text, ex)
            MsgBox(text, MsgBoxStyle.Critical, "Fehler")
        End Sub
    End Class

    Public Class TORTERIO_DataGridView
        Inherits DataGridView

        Public Sub Fill(ByVal dt As DataTable)
            DataSource = dt
        End Sub

        Protected Overrides Function CreateColumnsInstance() As DataGridViewColumnCollection
            Return New ColumnCollection(Me)
        End Function

        ''' <summary>
        ''' An image cell shows the Bitmap of an Icon that CellFormatting set, as the .NET Framework's
        ''' grid does (Mono's throws while painting).
        ''' </summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If TypeOf e.Value Is Icon AndAlso e.DesiredType Is GetType(Image) Then e.Value = DirectCast(e.Value, Icon).ToBitmap()
        End Sub

        ''' <summary>
        ''' Mono's grid leaves ColumnHeader columns out of the room that Fill columns share, so a Fill
        ''' column pushed the rest out of the scroll range: such a column keeps the width of its header,
        ''' as on the .NET Framework, without taking part in Mono's auto-sizing.
        ''' </summary>
        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            If e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader Then e.Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            MyBase.OnColumnAdded(e)
        End Sub

        ''' <summary>Mono's grid does not refit AllCells and Fill columns to the rows it has just bound; a layout does.</summary>
        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            PerformLayout()
        End Sub

        ''' <summary>
        ''' Mono's grid counts hidden columns as taking room, so a click right of one scrolled the grid
        ''' sideways although every column fits, with no scroll bar to scroll back: that scroll is undone.
        ''' </summary>
        Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
            MyBase.OnScroll(e)
            If e.ScrollOrientation = ScrollOrientation.HorizontalScroll AndAlso e.NewValue <> 0 AndAlso Not HorizontalScrollBar.Visible Then
                HorizontalScrollBar.Value = 0
                OnResize(EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Mono's grid sorts a bound column by the property of exactly its DataPropertyName and throws
        ''' on another case ("Name" for NAME), where the .NET Framework's ignores case: the name takes
        ''' the property's case first.
        ''' </summary>
        Public Overrides Sub Sort(ByVal dataGridViewColumn As DataGridViewColumn, ByVal direction As System.ComponentModel.ListSortDirection)
            If dataGridViewColumn.IsDataBound Then
                Dim prop = BindingContext(DataSource, DataMember).GetItemProperties().Find(dataGridViewColumn.DataPropertyName, True)
                If prop IsNot Nothing Then dataGridViewColumn.DataPropertyName = prop.Name
            End If
            MyBase.Sort(dataGridViewColumn, direction)
        End Sub

        Public Shadows ReadOnly Property Columns As ColumnCollection
            Get
                Return DirectCast(MyBase.Columns, ColumnCollection)
            End Get
        End Property

        ''' <summary>Finds columns by name ignoring case, as the .NET Framework's grid does (Mono's does not).</summary>
        Public Class ColumnCollection
            Inherits DataGridViewColumnCollection

            Public Sub New(ByVal dg As DataGridView)
                MyBase.New(dg)
            End Sub

            Default Public Overloads ReadOnly Property Item(ByVal name As String) As DataGridViewColumn
                Get
                    Return Cast(Of DataGridViewColumn).FirstOrDefault(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
                End Get
            End Property

            Public Overloads Function Contains(ByVal name As String) As Boolean
                Return Item(name) IsNot Nothing
            End Function
        End Class
    End Class

    ''' <summary>A text box that filters the rows of its grid's table to those holding the typed text.</summary>
    Public Class DataGridFilterBox
        Inherits UserControl

        Private WithEvents m_Text As New TextBox With {.Dock = DockStyle.Fill}
        Private WithEvents m_Timer As New Timer With {.Interval = 250}

        ''' <summary>The filtered grid; FilterLabel shows the count of its table's rows whenever they change.</summary>
        Public WithEvents Datagrid As DataGridView
        Private WithEvents m_View As DataView
        Public Property ExcludeColumns As String() = {}
        Public Property FilterLabel As Label
        Public Property FilterPrefix As String
        Public Property FilterPrefixOr As Boolean
        Public Property ManualFilter As String
        Public Property ManualFilterOr As Boolean
        Public Property SetFiltertext As String

        Public Sub New()
            Controls.Add(m_Text)
        End Sub

        Public Property FilterDelay As Integer
            Get
                Return m_Timer.Interval
            End Get
            Set(value As Integer)
                m_Timer.Interval = Math.Max(1, value)
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return m_Text.Text
            End Get
            Set(value As String)
                m_Text.Text = value
            End Set
        End Property

        Private Sub m_Text_TextChanged(sender As Object, e As EventArgs) Handles m_Text.TextChanged
            m_Timer.Stop()
            m_Timer.Start()
        End Sub

        Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
            m_Timer.Stop()
            ApplyFilter()
        End Sub

        Public Sub ApplyFilter()
            Dim dt = TryCast(Datagrid?.DataSource, DataTable)
            If dt Is Nothing Then Return
            Dim search = m_Text.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
            Dim terms = From c As DataColumn In dt.Columns
                        Where Not ExcludeColumns.Contains(c.ColumnName)
                        Select "Convert([" & c.ColumnName.Replace("]", "\]") & "], 'System.String') LIKE '%" & search & "%'"
            dt.DefaultView.RowFilter = If(search = "", "", String.Join(" OR ", terms))
        End Sub

        Private Sub Datagrid_DataSourceChanged(sender As Object, e As EventArgs) Handles Datagrid.DataSourceChanged
            m_View = TryCast(Datagrid.DataSource, DataTable)?.DefaultView
            ShowCount()
        End Sub

        Private Sub ShowCount() Handles m_View.ListChanged
            If m_View IsNot Nothing AndAlso FilterLabel IsNot Nothing Then FilterLabel.Text = "Anzahl: " & m_View.Count
        End Sub
    End Class

End Namespace

Namespace TORTERIO.TORTERIO_Theming

    Public Class Theme
        Public Property AccentColor As Color = Color.SteelBlue
    End Class

    Public Class Theming
        Public Shared Property CurrentTheme As New Theme
    End Class

End Namespace

Namespace TORTERIO.RKVView.CommonUIControls.Tools

    ''' <summary>The host's grid services (layout, export) are not rebuilt: the grid is only recorded.</summary>
    Public Class DataGridViewServiceProvider
        Public Shared ReadOnly Property Registered As New List(Of DataGridView)

        Public Shared Sub Register(ByVal dg As DataGridView)
            Registered.Add(dg)
        End Sub
    End Class

End Namespace

Namespace TORTERIO.BLL

    Public NotInheritable Class FMCommon

        Private Sub New()
        End Sub

        Private Shared Function AddColumn(ByVal dg As DataGridView, ByVal col As DataGridViewColumn, ByVal name As String, ByVal header As String, ByVal dataProperty As String, ByVal width As Integer, ByVal autoSize As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean) As DataGridViewColumn
            col.Name = name
            col.HeaderText = header
            col.DataPropertyName = dataProperty
            col.Width = width
            col.AutoSizeMode = CType(autoSize, DataGridViewAutoSizeColumnMode)
            col.ReadOnly = [readOnly]
            col.Visible = visible
            dg.Columns.Add(col)
            Return col
        End Function

        Public Shared Sub AddTextboxColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal header As String, ByVal dataProperty As String, ByVal maxInputLength As Integer, ByVal width As Integer, ByVal autoSize As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean, ByVal format As String, ByVal alignment As DataGridViewContentAlignment, ByVal style As DataGridViewCellStyle)
            Dim col = AddColumn(dg, New DataGridViewTextBoxColumn With {.MaxInputLength = maxInputLength}, name, header, dataProperty, width, autoSize, [readOnly], visible)
            If style IsNot Nothing Then col.DefaultCellStyle = style
            col.DefaultCellStyle.Format = format
            col.DefaultCellStyle.Alignment = alignment
        End Sub

        Public Shared Sub AddDatumColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal header As String, ByVal dataProperty As String, ByVal width As Integer, ByVal autoSize As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean, ByVal format As String, ByVal alignment As DataGridViewContentAlignment)
            Dim col = AddColumn(dg, New DataGridViewTextBoxColumn, name, header, dataProperty, width, autoSize, [readOnly], visible)
            col.DefaultCellStyle.Format = If(format = "", "d", format)
            col.DefaultCellStyle.Alignment = alignment
        End Sub

        Public Shared Sub AddImageColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal image As Image, ByVal width As Integer, ByVal toolTip As String)
            Dim col = AddColumn(dg, New DataGridViewImageColumn With {.Image = image}, name, "", "", width, DataGridViewAutoSizeColumnsMode.None, True, True)
            col.ToolTipText = toolTip
        End Sub

        Public Shared Sub AddDeleteColumnToDG(ByVal dg As DataGridView)
            AddImageColumnToDG(dg, "colDelete", New Bitmap(16, 16), 25, "Löschen")
        End Sub

        Public Shared Sub AddCheckboxColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal header As String, ByVal dataProperty As String, ByVal width As Integer, ByVal autoSize As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean, ByVal threeState As Boolean)
            AddColumn(dg, New DataGridViewCheckBoxColumn With {.ThreeState = threeState, .CellTemplate = New NumberCheckBoxCell}, name, header, dataProperty, width, autoSize, [readOnly], visible)
        End Sub

        ''' <summary>
        ''' A check box bound to a number: non-zero shows as a tick and a click flips it, as on the
        ''' .NET Framework's grid (Mono's paints and toggles Boolean values only).
        ''' </summary>
        Private Class NumberCheckBoxCell
            Inherits DataGridViewCheckBoxCell

            Private ReadOnly Property IsNumber As Boolean
                Get
                    Return Not TypeOf Value Is Boolean AndAlso IsNumeric(Value)
                End Get
            End Property

            Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
                If Not IsNumber Then
                    MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                    Return
                End If
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)
                Dim state = If(CDec(Me.Value) <> 0, VisualStyles.CheckBoxState.CheckedNormal, VisualStyles.CheckBoxState.UncheckedNormal)
                CheckBoxRenderer.DrawCheckBox(graphics, New Point(cellBounds.X + (cellBounds.Width - 13) \ 2, cellBounds.Y + (cellBounds.Height - 13) \ 2), state)
            End Sub

            ''' <summary>Mono's grid writes this back when the edit ends: the number as it stands, so a click's flip stays.</summary>
            Public Overrides Function GetEditingCellFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object
                Return If(IsNumber, CDec(Value) <> 0, MyBase.GetEditingCellFormattedValue(context))
            End Function

            Protected Overrides Sub OnContentClick(ByVal e As DataGridViewCellEventArgs)
                If Not IsNumber OrElse [ReadOnly] Then
                    MyBase.OnContentClick(e)
                Else
                    Value = CDec(Value) = 0
                    DataGridView.InvalidateCell(Me)
                End If
            End Sub
        End Class

        ''' <summary>Selects and shows the first row with a cell holding the text (in the named column, or any).</summary>
        Public Shared Sub SucheZeileUndMarkiere(ByVal dg As DataGridView, ByVal text As String, ByVal columnName As String)
            For Each row As DataGridViewRow In dg.Rows
                For Each cell As DataGridViewCell In row.Cells
                    If cell.Visible AndAlso (columnName = "" OrElse cell.OwningColumn.Name = columnName) AndAlso Convert.ToString(cell.Value).Contains(text) Then
                        dg.ClearSelection()
                        dg.CurrentCell = cell
                        row.Selected = True
                        dg.FirstDisplayedScrollingRowIndex = row.Index
                        Return
                    End If
                Next
            Next
        End Sub
    End Class

    ''' <summary>The columns of a pick list (FAuswahl).</summary>
    Public Class dtSpalten
        Inherits DataTable

        Public Sub New()
            Columns.Add("Name")
            Columns.Add("Header")
            Columns.Add("DataPropertyName")
            Columns.Add("Width", GetType(Integer))
            Columns.Add("AutoSizeMode", GetType(DataGridViewAutoSizeColumnMode))
        End Sub

        Public Sub AddNeueSpalte(ByVal name As String, ByVal header As String, ByVal dataProperty As String, ByVal width As Integer, ByVal autoSize As DataGridViewAutoSizeColumnMode)
            Rows.Add(name, header, dataProperty, width, autoSize)
        End Sub
    End Class

    ''' <summary>A modal pick list over the rows of an SQL query; AuswahlString is the picked row's value in the named column.</summary>
    Public Class FAuswahl
        Inherits Form

        Public ReadOnly Grid As New DataGridView With {.Name = "dgAuswahl", .Dock = DockStyle.Fill, .AutoGenerateColumns = False, .ReadOnly = True,
                                                       .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AllowUserToAddRows = False}
        Private ReadOnly m_Column As String

        Public Property AuswahlString As String

        Public Sub New(ByVal ds As TORTERIODataSource, ByVal name As String, ByVal image As Bitmap, ByVal title As String, ByVal sql As String, ByVal spalten As dtSpalten, ByVal column As String)
            Me.Name = name
            Text = title
            Icon = Icon.FromHandle(image.GetHicon)
            StartPosition = FormStartPosition.CenterParent
            m_Column = column
            For Each s As DataRow In spalten.Rows
                Grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = s("Name"), .HeaderText = s("Header"), .DataPropertyName = s("DataPropertyName"), .Width = s("Width"), .AutoSizeMode = s("AutoSizeMode")})
            Next
            Dim ok As New Button With {.Name = "cmdOK", .Text = "OK", .Dock = DockStyle.Bottom}
            AddHandler ok.Click, Sub() Pick()
            AddHandler Grid.CellDoubleClick, Sub() Pick()
            Controls.Add(Grid)
            Controls.Add(ok)
            Grid.DataSource = ds.RunQuery(sql)
        End Sub

        Public Sub Pick()
            If Grid.CurrentRow Is Nothing Then Return
            AuswahlString = Convert.ToString(DirectCast(Grid.CurrentRow.DataBoundItem, DataRowView)(m_Column))
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
