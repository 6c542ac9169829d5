' Edits the cost-centre table t_kosten in a grid dialog. On load it builds the grid columns, fills
' them through GetAlleKostenstellen and presets the ID length from the most common ID length in
' the table. Edits and new rows stay in the DataTable m_dt bound to dgKosten until cmdSave writes
' each added or modified row through InsertUpdateKostenstelle. LoadDG is the only place m_dt is
' replaced, and each caller (delete, the Liegenschaften dialog, discard, the expired-rows
' checkbox) drops unsaved edits by calling it. DialogResult starts as Cancel and becomes OK after
' a save that wrote at least one row.
Imports System.ComponentModel
Imports TORTERIO.XMLStructure

Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.FMCommon
Imports TORTERIO.RKVView.CommonUIControls.Tools

Public Class FKostenEdit


    ''' <summary>
    ''' Data source for every query and write in this form.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' The table currently bound to dgKosten; its RowState values decide what cmdSave writes.
    ''' </summary>
    Private m_dt As DataTable
    Private m_lastKeytime As Date?

    Public Sub New(ByVal ds As TORTERIODataSource)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_ds = ds
        ' Closing the form without a successful save reports Cancel to the caller.
        Me.DialogResult = DialogResult.Cancel
        ' Columns come only from LoadDgStruktur; without this, Fill would also add a column for
        ' every field in the table.
        dgKosten.AutoGenerateColumns = False
        TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Register(dgKosten)
    End Sub

    ''' <summary>
    ''' Columns must exist before LoadDG binds data. Each of the three steps catches its own errors,
    ''' so a failure in one still lets the next run.
    ''' </summary>
    Private Sub FKostenEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadDgStruktur()
            LoadDG()

            LoadNumericUpDown()

        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Laden", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first name string of each column is the one the handlers below look up (colKostenID,
    ''' colUgroup, colOgroup, colGueltigBis and the search and Rechte image columns), so renaming
    ''' one here breaks those lookups.
    ''' </summary>
    Private Sub LoadDgStruktur()
        Try
            AddTextboxColumnToDG(dgKosten, "colKostenID", "ID", "ID", 32, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(dgKosten, "colOgroup", "OGroup", "ogroup", 50, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ' Image column with no bound field; a click on it opens the OGroup picker in
            ' dgKosten_CellContentClick.
            AddImageColumnToDG(dgKosten, "colSucheOgroup", My.Resources.lupe, 25, Nothing)
            AddTextboxColumnToDG(dgKosten, "colUgroup", "UGroup", "ugroup", 50, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            AddImageColumnToDG(dgKosten, "colSucheUgroup", My.Resources.lupe, 25, Nothing)
            AddTextboxColumnToDG(dgKosten, "colKostenName", "Name", "Name", 100, 150, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(dgKosten, "colVerantwortlicher", "Verantwortliche", "Verwantwortliche", 100, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(dgKosten, "colBeschreibung", "Beschreibung", "beschreibung", 100, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(dgKosten, "colBerich", "Bereich", "Bereich", 32, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            AddTextboxColumnToDG(dgKosten, "colWirtschaftskoerper", "zugewiesene Liegenschaften", "wirtschaftskoerper", 1000, 180, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            AddDatumColumnToDG(dgKosten, "colGueltigAb", "Gültig ab", "gültigab", 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            AddDatumColumnToDG(dgKosten, "colGueltigBis", "Gültig Bis", "gültigbis", 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

            ' Image column whose click opens FKostenstelleLiegenschaften for the row.
            AddImageColumnToDG(dgKosten, "colRechte", My.Resources.lieg_ico.ToBitmap, 25, Nothing)
            AddDeleteColumnToDG(dgKosten)

        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Laden der Struktur", ex)

        End Try
    End Sub

    ''' <summary>
    ''' When the expired-rows box is unchecked, Now is passed as an extra argument; when it is
    ''' checked, no date is passed. Replacing m_dt throws away any rows not yet saved.
    ''' </summary>
    Private Sub LoadDG()
        Try

            If chkShowAbgelaufene.Checked Then
                m_dt = GetAlleKostenstellen(m_ds)
            Else
                m_dt = GetAlleKostenstellen(m_ds, Now)
            End If
            dgKosten.Fill(m_dt)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Laden der Daten", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Groups the existing IDs by length and sorts by frequency, so the first row holds the most
    ''' frequent length. If 40 IDs have 5 characters and 3 have 6, tbStellen becomes 5. With an
    ''' empty table no row returns and tbStellen keeps its designer value; for tied counts the query
    ''' fixes no order.
    ''' </summary>
    Private Sub LoadNumericUpDown()

        Try


            Dim sql = ""
            sql &= "select " & vbNewLine
            sql &= "count(len(id)) as anzahl, len(id) as laenge" & vbNewLine
            sql &= "from t_kosten" & vbNewLine
            sql &= "group by len(id)" & vbNewLine
            sql &= "order by count(len(id)) desc" & vbNewLine
            Dim dt = m_ds.RunQuery(sql)
            If dt.Rows.Count > 0 Then
                tbStellen.Value = dt.Rows(0)("laenge")
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenEdit), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgKosten_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgKosten.CellContentClick
        Try
            ' Negative indices come from header clicks and are ignored.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgKosten.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If MsgBox("Wollen Sie die Kostenstelle wirklich ungültig setzen?" & vbNewLine & "Gültig bis Datum wird auf das heutige Datum gesetzt", MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The ID is read from the grid cell, and the reload afterwards also
                        ' discards other unsaved edits.
                        DeleteKostenstelleByID(m_ds, dgKosten.Rows(e.RowIndex).Cells("colKostenID").Value.ToString)
                        LoadDG()
                    End If

                ElseIf dgKosten.Columns(e.ColumnIndex).Name = "colSucheUgroup" Then

                    ' Offers only distinct, non-empty UGroup values already stored in t_kosten.
                    Dim sql = "select distinct ugroup from t_kosten where  len(ugroup) > 0 order by ugroup"
                    Dim dtSpalten As New dtSpalten
                    dtSpalten.AddNeueSpalte("colUGroup", "UGroup", "ugroup", 100, DataGridViewAutoSizeColumnMode.Fill)
                    Dim FUgroup As New TORTERIO.BLL.FAuswahl(m_ds, "UGroupauswahl", My.Resources.Kostenstellenmanagement, "Auswahl UGroup", sql, dtSpalten, "Ugroup")
                    FUgroup.ShowDialog()
                    ' The cell is set to AuswahlString however the dialog was closed. Setting it
                    ' raises CellValueChanged, which enables the save buttons.
                    dgKosten.Rows(e.RowIndex).Cells("colUgroup").Value = FUgroup.AuswahlString
                    FUgroup.Dispose()

                ElseIf dgKosten.Columns(e.ColumnIndex).Name = "colSucheOgroup" Then
                    ' Same pattern as the UGroup picker, for OGroup values.
                    Dim sql = "select distinct ogroup from t_kosten where  len(ogroup) > 0 order by ogroup"
                    Dim dtSpalten As New dtSpalten
                    dtSpalten.AddNeueSpalte("colOGroup", "OGroup", "ogroup", 100, DataGridViewAutoSizeColumnMode.Fill)
                    Dim Fogroup As New TORTERIO.BLL.FAuswahl(m_ds, "OGroupauswahl", My.Resources.Kostenstellenmanagement, "Auswahl OGroup", sql, dtSpalten, "Ogroup")
                    Fogroup.ShowDialog()
                    dgKosten.Rows(e.RowIndex).Cells("colOgroup").Value = Fogroup.AuswahlString
                    Fogroup.Dispose()


                ElseIf dgKosten.Columns(e.ColumnIndex).Name = "colRechte" Then

                    ' Opens the Liegenschaften assignment for the row's ID; the reload after it
                    ' refreshes the read-only assignment column and drops unsaved edits.
                    Dim FWirtschaftskoerper As New FKostenstelleLiegenschaften(m_ds, CStr(dgKosten.Rows(e.RowIndex).Cells("colKostenID").Value))
                    FWirtschaftskoerper.StartPosition = FormStartPosition.CenterParent
                    FWirtschaftskoerper.Icon = My.Resources.lieg_ico

                    FWirtschaftskoerper.ShowDialog()
                    FWirtschaftskoerper.Dispose()
                    LoadDG()
                End If
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any cell change enables saving and discarding; they are disabled again only by discard or by
    ''' a save that leaves no pending rows.
    ''' </summary>
    Private Sub dgKosten_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgKosten.CellValueChanged
        cmdSave.Enabled = True
        cmdVerwerfen.Enabled = True
    End Sub

    Private Sub dgKosten_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgKosten.CellFormatting
        Try
            ' New rows show a blank image in the delete column.
            If dgKosten.Columns(e.ColumnIndex).Name = "colDelete" Then
                If DirectCast(dgKosten.Rows(e.RowIndex).DataBoundItem, DataRowView).Row.RowState = DataRowState.Added Then
                    e.Value = My.Resources.blank
                End If
            ElseIf dgKosten.Columns(e.ColumnIndex).Name = "colGueltigBis" Then
                ' Only while expired rows are listed, a row whose Gültig Bis lies before now gets
                ' a red background.
                If chkShowAbgelaufene.Checked Then
                    If e.Value < Now Then
                        dgKosten.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Red
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Formatieren der Zelle", ex)
        End Try
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            ' An empty input is rejected before any row is created.
            If tbKostenstelle.Text <> String.Empty Then
                Dim dr As DataRow = m_dt.NewRow
                If chkAuffuellen.Checked Then
                    ' Prefixes tbStellen zeros and keeps the rightmost tbStellen characters. With 5
                    ' places, "123" becomes "00123". A longer input loses its leftmost characters,
                    ' so "1234567" becomes "34567".
                    dr.Item("ID") = Microsoft.VisualBasic.Strings.Right(New String("0"c, Convert.ToInt32(tbStellen.Value)) & tbKostenstelle.Text, Convert.ToInt32(tbStellen.Value))
                Else
                    dr.Item("ID") = tbKostenstelle.Text
                End If
                ' Single quotes are doubled so the ID stays inside the SQL string literal. The
                ' duplicate check runs against the database, after padding, so "123" padded to
                ' "00123" is checked as "00123".
                Dim sql = "select * from t_kosten where id ='" & dr.Item("ID").ToString.Replace("'", "''") & "'"
                Dim dtSuche = m_ds.RunQuery(sql)
                If dtSuche.Rows.Count = 0 Then
                    ' New rows default their OGroup to the organisation of the current user, if
                    ' that user has a row in ixuser.
                    Dim getOrganisationBenutzer = "select organisation from ixuser where id=" & CStr(DRARALIOSecurityProvider.CurrentUser.ID)
                    Dim dtOrgBenutzer = m_ds.RunQuery(getOrganisationBenutzer)
                    If dtOrgBenutzer.Rows.Count > 0 Then
                        dr.Item("ogroup") = dtOrgBenutzer.Rows(0).Item("organisation").ToString
                    End If
                    ' Validity runs from 1 January of the current year to 31 December twenty years
                    ' later: in year Y, from 1 January Y to 31 December Y+20.
                    Dim gueltigAb = New DateTime(Now.Year, 1, 1)
                    Dim gueltigBis = New DateTime(Now.Year + 20, 12, 31)
                    dr.Item("gültigAb") = gueltigAb
                    dr.Item("gültigBis") = gueltigBis

                    ' The row exists only in m_dt until cmdSave writes it.
                    m_dt.Rows.Add(dr)
                    cmdSave.Enabled = True
                    cmdVerwerfen.Enabled = True
                    ' Searches the grid with the text as typed, not the padded ID.
                    FMCommon.SucheZeileUndMarkiere(Me.dgKosten, tbKostenstelle.Text, "")
                Else
                    MsgBox("Die angegebene Kostenstelle ist bereits vorhanden", MsgBoxStyle.Information)
                End If
            Else
                MsgBox("Kostenstelle muss ausgefüllt sein.", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Speichern", ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Dim success As Boolean = False
            ' Only Added and Modified rows are written. Unchanged rows are skipped. Each row that
            ' was written is accepted on its own, so a row that failed stays pending for the next
            ' Speichern.
            For Each dr As DataRow In m_dt.Rows
                Select Case dr.RowState
                    Case DataRowState.Added
                        ' The third argument is True for added rows and False for modified ones;
                        ' the current place count is passed with each row.
                        If InsertUpdateKostenstelle(m_ds, dr, True, False, Convert.ToInt32(tbStellen.Value)) Then success = True : dr.AcceptChanges()
                    Case DataRowState.Modified
                        If InsertUpdateKostenstelle(m_ds, dr, False, False, Convert.ToInt32(tbStellen.Value)) Then success = True : dr.AcceptChanges()
                End Select
            Next

            ' Stays False if no row was written. The changes then stay pending and the buttons
            ' stay enabled; after a partial save they stay enabled while rows are pending.
            If success Then
                DialogResult = DialogResult.OK
                MsgBox("Speichern erfolgreich.", MsgBoxStyle.Information)
                ' GetChanges returns Nothing when no row is pending, which disables both buttons.
                cmdSave.Enabled = m_dt.GetChanges() IsNot Nothing
                cmdVerwerfen.Enabled = cmdSave.Enabled
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Update der Daten", ex)
        End Try

    End Sub

    Private Sub cmdVerwerfen_Click(sender As Object, e As EventArgs) Handles cmdVerwerfen.Click
        Try
            ' Discarding reloads from the database, so unsaved rows and edits disappear.
            If MsgBox("Wollen Sie die Änderungen zurücksetzen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                LoadDG()
                cmdSave.Enabled = False
                cmdVerwerfen.Enabled = False
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FKostenEdit), "Fehler beim Neu laden", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Toggling the expired-rows filter reloads the grid and drops any unsaved edits.
    ''' </summary>
    Private Sub chkAbgelaufene_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAbgelaufene.CheckedChanged
        LoadDG()
    End Sub
End Class
