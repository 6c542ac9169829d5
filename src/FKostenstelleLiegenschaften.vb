''' <summary>
''' Dialog that edits the assignments between Kostenstellen and Liegenschaften in either direction.
''' The radio button radKostenstelle decides which list the combo shows, and the grid then lists the
''' other side. Each change of direction clears the grid, rebinds the combo, builds the matching
''' column set and reloads the rows for the combo's current entry into m_dt. Editing the check
''' column enables cmdSave. Speichern replaces the stored assignments of the loaded entry with the
''' checked rows. Changing the combo entry, switching the direction or closing the dialog first
''' offers to save, so pending ticks reach the entry still loaded before the grid is replaced.
''' </summary>
Public Class FKostenstelleLiegenschaften
    Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    Private m_dt As DataTable
    Private m_KostenID As String
    ' The combo entry whose assignments the grid holds; Speichern writes to it, also while the
    ' combo already shows the next entry.
    Private m_GeladenID As Object
   Private m_ListRowIDX As New List(Of Integer)

    Public Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource, KostenID As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_ds = ds
        Me.dgKosten.AutoGenerateColumns = False
        m_KostenID = KostenID

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' The structure, combo and first data are loaded before the handlers are attached, so binding
    ''' the combo here neither prompts nor reloads the grid. Setting SelectedValue afterwards does
    ''' fire the attached handler, which loads the rows for KostenID. No prompt appears then,
    ''' because cmdSave was disabled just before.
    ''' </summary>
    Private Sub FKostenstelleLiegenschaften_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadStruktur()
            LoadCombo()
            LoadDaten()
            Me.cmdSave.Enabled = False
            AddHandler cmbKostenstellen.SelectedIndexChanged, AddressOf cmbKostenstellen_SelectedIndexChanged
            AddHandler radKostenstelle.CheckedChanged, AddressOf radKostenstelle_CheckedChanged
            cmbKostenstellen.SelectedValue = m_KostenID
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The old DataSource is dropped before the members change, so the new member names are not
    ''' checked against the previous table. Its columns differ between the two directions, for
    ''' example "ID" here and "liegid" in LoadComboLiegenschaften.
    ''' </summary>
    Private Sub LoadCombo()
        Try
            Dim dt As DataTable = TORTERIO.BLL.FMKostenLayer.GetAlleKostenstellen(m_ds, False)
            cmbKostenstellen.DataSource = Nothing
            cmbKostenstellen.DisplayMember = "bezLang"
            cmbKostenstellen.ValueMember = "ID"
            cmbKostenstellen.DataSource = dt
        Catch eh As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Befüllen der Combobox " & vbCrLf & eh.Message, eh)
        End Try
    End Sub

    Private Sub LoadComboLiegenschaften()
        Try
            Dim dt As DataTable = TORTERIO.BLL.FMLiegenschaftsLayer.GetAlleLiegenschaften(m_ds, "Wirtschaftskoerper")
            cmbKostenstellen.DataSource = Nothing
            cmbKostenstellen.DisplayMember = "WirtMitLiegID"
            cmbKostenstellen.ValueMember = "liegid"
            cmbKostenstellen.DataSource = dt
        Catch eh As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Befüllen der Combobox(Liegenschaft) " & vbCrLf & eh.Message, eh)
        End Try
    End Sub

    ''' <summary>
    ''' The check column is bound to "anzeige", and Speichern reads it as "colCHK". The presence of
    ''' "colLiegID" is what marks the grid as loaded in Kostenstelle direction.
    ''' </summary>
    Private Sub LoadStruktur()
        Try
            TORTERIO.BLL.FMCommon.AddCheckboxColumnToDG(Me.dgKosten, "colCHK", "", "anzeige", 25, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colLiegID", "LIEG-ID", "liegid", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colWirtschaftskoerper", "Wirtschaftskoerper", "wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' m_GeladenID is taken from the combo before the query runs. This keeps the ID that Speichern
    ''' writes to the same as the one whose rows the grid shows.
    ''' </summary>
    Private Sub LoadDaten()
        Try
            m_GeladenID = cmbKostenstellen.SelectedValue
            m_dt = DBLayer.GetLiegenschaftenToKostenstellen(m_ds, m_GeladenID)
            Me.dgKosten.DataSource = m_dt
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Laden der Daten(LoadDaten) " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The "colKostenID" column both marks the Liegenschaft direction for Speichern and supplies
    ''' the Kostenstelle ID for each inserted assignment.
    ''' </summary>
    Private Sub LoadStruktur_Liegenschaft()
        Try
            TORTERIO.BLL.FMCommon.AddCheckboxColumnToDG(Me.dgKosten, "colCHK", "", "anzeige", 25, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colKostenID", "KostenID", "id", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colOGroup", "OGroup", "ogroup", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colUGroup", "UGroup", "ugroup", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colKostenstelle", "Kostenstelle", "name", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Laden der Struktur(Kostenstellen) " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten_Liegenschaft()
        Try
            m_GeladenID = cmbKostenstellen.SelectedValue
            m_dt = DBLayer.GetKostenstellenToLiegenschaft(m_ds, m_GeladenID)
            Me.dgKosten.DataSource = m_dt
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Laden der Daten(LoadDaten_Kostenstellen)" & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgKosten_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgKosten.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgKosten.Columns(e.ColumnIndex).Name = "colDelete" Then
                    MsgBox("Wollen Sie die Einheit wirklich löschen?", vbYesNo + vbQuestion, Nothing)
                End If
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This also fires when the select-all and unselect menus set cells in code, so those actions
    ''' count as pending changes too.
    ''' </summary>
    Private Sub dgKosten_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgKosten.CellValueChanged
        Me.cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' The stored assignments of m_GeladenID are deleted first, then rebuilt only from rows whose
    ''' check cell is not DBNull and compares equal to 1. With no such row, the delete still
    ''' happens, but no success message is shown. If a call throws, the Catch runs before cmdSave is
    ''' disabled, so the button stays enabled and the change still counts as unsaved.
    ''' </summary>
    Private Sub Speichern()
        Try
            Dim saved As Boolean = False
            ' The grid's columns tell the direction it was loaded for; on a switch the radio
            ' button already shows the other one.
            If Me.dgKosten.Columns.Contains("colLiegID") Then
                DBLayer.DeleteKostenstelleLiegenschaftszuweisung(m_ds, m_GeladenID)
                For Each row As DataGridViewRow In Me.dgKosten.Rows
                    If Not IsDBNull(row.Cells("colCHK").Value) Then
                        If row.Cells("colCHK").Value = 1 Then
                            DBLayer.InsertKostenstelleLiegenschaftszuweisung(m_ds, m_GeladenID, row.Cells("colLiegID").Value, "")
                            saved = True
                        End If
                    End If
                Next
            ElseIf Me.dgKosten.Columns.Contains("colKostenID") Then
                DBLayer.DeleteLiegenschaftKostenstellezuweisung(m_ds, m_GeladenID)
                For Each row As DataGridViewRow In Me.dgKosten.Rows
                    If Not IsDBNull(row.Cells("colCHK").Value) Then
                        If row.Cells("colCHK").Value = 1 Then
                            ' Both directions use the same insert method with the arguments
                            ' swapped. Here the row supplies the Kostenstelle and the loaded entry
                            ' supplies the Liegenschaft.
                            DBLayer.InsertKostenstelleLiegenschaftszuweisung(m_ds, row.Cells("colKostenID").Value, m_GeladenID, "")
                            saved = True
                        End If
                    End If
                Next
            End If
            If saved Then
                MsgBox("Speichern erfolgreich", vbInformation)
            End If
            Me.cmdSave.Enabled = False

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Speichern " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Close runs whether or not Speichern succeeds, because Speichern catches and reports its own
    ''' exceptions.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        If Me.cmdSave.Enabled Then
            Dim Result As Integer = MsgBox("Daten wurden noch nicht gespeichert." & vbCrLf & "Wollen Sie die Daten vorher speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If Result = MsgBoxResult.Yes Then
                Speichern()
                Me.Close()
            Else
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    ''' <summary>
    ''' Answering No leaves the unsaved ticks in the grid, and the reload that follows overwrites
    ''' them.
    ''' </summary>
    Private Sub FrageSpeichern()
        If Me.cmdSave.Enabled = True Then
            Dim Result As Integer = MsgBox("Änderungen wurden noch nicht gespeichert." & vbCrLf & "Wollen Sie die Änderungen speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If Result = MsgBoxResult.Yes Then
                Speichern()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attached with AddHandler in the Load handler, not with Handles, so rebinding the combo
    ''' during load does not run it. The radio button picks the loader, and both loaders take the
    ''' new ID from the combo.
    ''' </summary>
    Private Sub cmbKostenstellen_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            FrageSpeichern()
            If radKostenstelle.Checked = True Then
                LoadDaten()
            Else
                LoadDaten_Liegenschaft()
            End If
            ' The freshly loaded grid starts without pending changes, so leaving it right away
            ' causes no prompt.
            Me.cmdSave.Enabled = False
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler " & vbCrLf & ex.Message, ex)

        End Try
    End Sub

    Private Sub cmsAlle_Click(sender As Object, e As EventArgs) Handles cmsAlle.Click
        For Each row As DataGridViewRow In Me.dgKosten.Rows
            row.Cells("colCHK").Value = True
        Next
    End Sub

    Private Sub cmsKeine_Click(sender As Object, e As EventArgs) Handles cmsKeine.Click
        For Each row As DataGridViewRow In Me.dgKosten.Rows
            row.Cells("colCHK").Value = False
        Next
    End Sub

    Private Sub cmnuSelAuswahl_Click(sender As Object, e As EventArgs) Handles cmnuSelAuswahl.Click
        Try
            For Each Row As DataGridViewRow In Me.dgKosten.SelectedRows
                Row.Cells("colCHK").Value = True
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Selektieren " & vbCrLf & ex.Message, ex)
        End Try

    End Sub

    Private Sub cmnuUnselect_Click(sender As Object, e As EventArgs) Handles cmnuUnselect.Click
        Try
            For Each Row As DataGridViewRow In Me.dgKosten.SelectedRows
                Row.Cells("colCHK").Value = False
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Entfernen der Zuweisung " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    Private Sub radKostenstelle_CheckedChanged(sender As Object, e As EventArgs)
        ' Asks while the grid still holds the ticks; the combo's rebinding below then has nothing
        ' left to ask about.
        FrageSpeichern()
        ' Disabling Save here makes the SelectedIndexChanged raised by the combo rebinding below
        ' skip its prompt.
        Me.cmdSave.Enabled = False
        If radKostenstelle.Checked Then
            Me.Label1.Text = "Kostenstelle"
            ' Old columns are cleared because the Load methods only add columns. Otherwise
            ' "colCHK" would appear twice, and Speichern could find the previous direction's
            ' marker column.
            dgKosten.Columns.Clear()
            dgKosten.DataSource = Nothing
            LoadCombo()
            LoadStruktur()
            ' The combo rebinding already raised a reload while the grid had no columns. This call
            ' fills the grid again now that the new columns exist.
            LoadDaten()

        ElseIf radKostenstelle.Checked = False Then
            Me.Label1.Text = "Liegenschaft"
            dgKosten.Columns.Clear()
            dgKosten.DataSource = Nothing
            LoadComboLiegenschaften()
            LoadStruktur_Liegenschaft()
            LoadDaten_Liegenschaft()
        End If
    End Sub

   Private Sub dgKosten_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgKosten.CellMouseClick
      Try
         ' Each comparison needs an exact match, so only Shift alone or Control alone toggles the
         ' rows. For example, Shift+Control equals neither Keys.Shift nor Keys.Control.
         If ModifierKeys = Keys.Shift Or ModifierKeys = Keys.Control Then
            For Each Row As DataGridViewRow In Me.dgKosten.SelectedRows
               ' Column 0 is "colCHK" in both column sets. A DBNull cell makes CBool throw, and
               ' that error is reported through the Catch below.
               Row.Cells(0).Value = Not CBool(Row.Cells(0).Value)
            Next
         End If
      Catch ex As Exception
         TORTERIO.LogHandler.ShowError(GetType(FKostenstelleLiegenschaften), "Fehler beim Selektieren " & vbCrLf & ex.Message, ex)
      End Try

   End Sub

End Class
