' Compares a semicolon-separated file of cost centres with the cost centres in the database, lets
' the user write chosen rows to the database, and exports database rows to a file with the same
' header. Picking a file runs a duplicate check and then one of four reports. Each report re-reads
' the file through GetDatatableFromCSV, loads database rows through DBLayer.GetAlleKostenstellen,
' and binds a fresh DataTable to dgKosten. m_StatusImport records which report is shown. It
' decides what cmdImport writes, whether IDs are zero-padded, and which report
' RefreshKostenstellen re-runs when the padding box, the padding length or the import dates
' change.
Imports TORTERIO.XMLStructure
Imports System.Text
Imports System.IO
Imports TORTERIO.BLL


Public Class FImportExport
    ''' <summary>
    ''' Data source handed in by the caller; every query in this form goes through it, either
    ''' directly with RunQuery or through the DBLayer methods.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Report currently shown in dgKosten, set by each Ausgabe method. cmdImport_Click,
    ''' UpdateIDPadding and RefreshKostenstellen all branch on it, so a report must set it before
    ''' they run. Until a report runs, it holds the enum's default value.
    ''' </summary>
    Private m_StatusImport As EnumStatusImport
    Sub New(ByVal ds As TORTERIODataSource)
        InitializeComponent()
        m_ds = ds
    End Sub

    ''' <summary>
    ''' Opens the import validity range as wide as possible and sets the export range to the current
    ''' calendar year. The import button stays disabled until a report has filled the grid.
    ''' </summary>
    Private Sub FImportExport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' These two picker values are written into the validity dates of every file row, in
            ' GetDatatableFromCSV and in AusgabeKostenstelleNeu.
            dtpAB.Value = CDate("1.1.1900")
            dtpBis.Value = CDate("31.12.2999")
            dtpExportAb.Value = New System.DateTime(Now.Year, 1, 1)
            dtpExportBis.Value = New System.DateTime(Now.Year, 12, 31)
            lbReportUeberschrift.Text = "Noch kein Report ausgeführt"
            ' Without this the grid would add its own columns for each DataTable bound later. With
            ' it, only the columns built in LoadDGStruktur are shown.
            dgKosten.AutoGenerateColumns = False
            Me.cmdImport.Enabled = False
            LoadDGStruktur()
            LoadNumericUpDown()
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim Laden", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the fixed grid columns once. Other methods look columns up by the names given here
    ''' (colName, colOldName, colkeineAktion, colneu), so renaming one means changing those lookups
    ''' too.
    ''' </summary>
    Private Sub LoadDGStruktur()

        Try
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colID", "ID", "ID", 10, 70, DataGridViewAutoSizeColumnsMode.AllCells, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colOgroup", "Ogroup", "Ogroup", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colUgroup", "Ugroup", "Ugroup", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colName", "Name", "Name", 10, 170, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' Holds the database name and is only made visible by
            ' SetVorhandenUnterschiedlichColumns for the name-differs report, the only report
            ' whose table has an oldName column.
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colOldName", "Name in der Datenbank", "oldName", 10, 170, DataGridViewAutoSizeColumnsMode.AllCells, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colVerantwortlicher", "Verantwortlicher", "verwantwortliche", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colBeschr", "Beschreibung", "beschreibung", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colBereiche", "Bereich", "bereich", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colgültigAB", "Gültig Ab", "gültigAB", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(Me.dgKosten, "colgültigBis", "Gültig Bis", "gültigBis", 10, 170, DataGridViewAutoSizeColumnsMode.ColumnHeader, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ' These two checkbox columns are the per-row choice in the Vorhanden reports. A ticked
            ' keine Aktion skips the row, and a ticked Neu einspielen writes it.
            ' EintraegeAusgewaehlt requires one or the other.
            TORTERIO.BLL.FMCommon.AddCheckboxColumnToDG(Me.dgKosten, "colkeineAktion", "keine Aktion", "", 50, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            TORTERIO.BLL.FMCommon.AddCheckboxColumnToDG(Me.dgKosten, "colneu", "Neu einspielen", "", 50, DataGridViewAutoSizeColumnsMode.None, False, True, False)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim Laden der Struktur", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Presets the padding length to the ID length that occurs most often in t_kosten. For example,
    ''' if 120 IDs have 6 characters and 3 have 4, the groups sort by count descending, so the first
    ''' row gives 6. Equal counts have no fixed order. Setting Value raises ValueChanged, which
    ''' re-pads and re-runs the current report. A length outside tbStellen's Minimum..Maximum makes
    ''' the assignment throw, and the Catch reports it.
    ''' </summary>
    Private Sub LoadNumericUpDown()
        Try
            Dim strSQL As String = ""
            strSQL += "select " & vbNewLine
            strSQL += "count(len(id)) as anzahl, len(id) as laenge" & vbNewLine
            strSQL += "from t_kosten" & vbNewLine
            strSQL += "group by len(id)" & vbNewLine
            strSQL += "order by count(len(id)) desc" & vbNewLine
            Dim dtLaengen As DataTable = m_ds.RunQuery(strSQL)

            'If there are no Kostenstelle in the database set padding to 10
            If dtLaengen.Rows.Count = 0 Then
                tbStellen.Value = 10
            Else
                tbStellen.Value = dtLaengen.Rows(0)("laenge")
            End If


        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FKostenEdit), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The file is read twice here: once for the first duplicate check and once more inside the
    ''' report. If that check finds repeated IDs, it clears tbImport, so the report that follows
    ''' only shows the message to choose a file.
    ''' </summary>
    Private Sub cmdImpAuswahl_Click(sender As Object, e As EventArgs) Handles cmdImpAuswahl.Click
        Dim importDialog As New OpenFileDialog
        ' An empty description with the pattern *.csv, so the dialog lists only .csv files.
        importDialog.Filter = "|*.csv"
        If importDialog.ShowDialog = DialogResult.OK Then
            tbImport.Text = importDialog.FileName
            CheckImportForDuplicates(GetDatatableFromCSV(), True)
            AusgabeKostenstelleVorhanden()
        End If
    End Sub

    ''' <summary>
    ''' Writes according to the shown report. In the Neu report, every grid row goes to
    ''' InsertKostenstelleImport. In the two Vorhanden reports, only rows with Neu einspielen ticked
    ''' and keine Aktion not ticked go to InsertUpdateKostenstelle, together with the padding
    ''' length. The NichtVorhanden report disables cmdImport, so it never gets here.
    ''' </summary>
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Try
            Dim selectionOk As Boolean = True
            If tbImport.Text <> String.Empty Then

                ' Only the reports that show the checkbox columns need a choice on every row. The
                ' Neu report imports everything it lists.
                If m_StatusImport = EnumStatusImport.Vorhanden OrElse m_StatusImport = EnumStatusImport.VorhandenUnterschiedlich Then
                    selectionOk = EintraegeAusgewaehlt()
                Else
                    selectionOk = True
                End If
                If selectionOk = True Then
                    For Each dgrV As DataGridViewRow In dgKosten.Rows
                        If m_StatusImport = EnumStatusImport.Neu Then
                            ' The grid is bound to a DataTable built by the report, so each grid
                            ' row's DataBoundItem is a DataRowView over a row of that table.
                            DBLayer.InsertKostenstelleImport(m_ds, DirectCast(dgrV.DataBoundItem, DataRowView).Row)
                        End If

                        If m_StatusImport = EnumStatusImport.Vorhanden OrElse m_StatusImport = EnumStatusImport.VorhandenUnterschiedlich Then
                            If dgrV.Cells("colKeineAktion").Value <> True Then
                                If dgrV.Cells("colneu").Value = True Then
                                    DBLayer.InsertUpdateKostenstelle(m_ds, DirectCast(dgrV.DataBoundItem, DataRowView).Row, False, True, tbStellen.Value)
                                End If
                            End If
                        End If

                    Next

                    ' Shown after the loop whether or not any row was written, for example when
                    ' keine Aktion is ticked on every row.
                    MsgBox("Import erfolgreich", MsgBoxStyle.Information)
                Else
                    MsgBox("Es ist nicht für jede Kostenstellen eine Auswahl getroffen worden, bzw. gibt es zuviele Zuordnungen. ", MsgBoxStyle.Information)
                End If

            Else
                MsgBox("Bitte wählen Sie zuerst ein File aus", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim Import", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requires every grid row to have at least one tick and at most one among the checkbox columns
    ''' the grid has. It returns False at the first row with no tick or with two, and also on any
    ''' exception. For example, a row with both keine Aktion and Neu ticked gives anzahl 2 and
    ''' returns False. An empty grid returns True.
    ''' </summary>
    Private Function EintraegeAusgewaehlt() As Boolean

        Try
            Dim anzahl As Integer = 0
            For Each dgrV As DataGridViewRow In dgKosten.Rows
                anzahl = 0
                If dgrV.Cells("colKeineAktion").Value = True OrElse dgrV.Cells("colneu").Value = True OrElse dgrV.Cells("colUpdate").Value = True Then
                    ' Each count is guarded by Contains, so a column the grid lacks adds nothing
                    ' to anzahl.
                    If Me.dgKosten.Columns.Contains("colKeineAktion") Then
                        If dgrV.Cells("colKeineAktion").Value = True Then
                            anzahl = anzahl + 1
                        End If
                    End If
                    If Me.dgKosten.Columns.Contains("colneu") Then
                        If dgrV.Cells("colneu").Value = True Then
                            anzahl = anzahl + 1
                        End If
                    End If
                    If Me.dgKosten.Columns.Contains("colUpdate") Then
                        If dgrV.Cells("colUpdate").Value = True Then
                            anzahl = anzahl + 1
                        End If
                    End If

                    If anzahl > 1 Then
                        Return False
                    End If
                Else
                    Return False
                End If

            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns the chosen file into a DataTable with the file's first seven fields plus validity
    ''' dates. The file is read with the system's default ANSI encoding, the same encoding
    ''' cmdExport_Click writes. If the header line fails KontrolleUeberschrift, the user gets a
    ''' message and the function returns Nothing. Any exception, such as a data line with fewer than
    ''' seven fields, is logged and also returns Nothing. An empty file gives an empty table.
    ''' </summary>
    Private Function GetDatatableFromCSV() As DataTable
        Try
            Dim counter As Integer = 1
            Dim shortestLength, currentLength As Integer
            ' Starts at the largest Integer so that the first data row always sets the minimum.
            ' With no data rows it stays there, which is why the Minimum assignment below is
            ' guarded.
            shortestLength = Int32.MaxValue
            Dim dtFile As New DataTable
            dtFile.Columns.Add("ID")
            dtFile.Columns.Add("UGroup")
            dtFile.Columns.Add("OGroup")
            dtFile.Columns.Add("Name")
            dtFile.Columns.Add("Verwantwortliche")
            dtFile.Columns.Add("Beschreibung")
            dtFile.Columns.Add("Bereich")
            dtFile.Columns.Add("gültigAb")
            dtFile.Columns.Add("gültigBis")
            dtFile.Columns.Add("origlength")
            Dim lines = IO.File.ReadAllLines(tbImport.Text, Encoding.Default)
            For Each linie As String In lines
                If counter = 1 Then
                    If Me.KontrolleUeberschrift(linie) = False Then
                        MsgBox("Bitte kontrollieren Sie das Importfile.", MsgBoxStyle.Information)
                        Return Nothing
                    End If
                Else
                    Dim row As DataRow = dtFile.NewRow
                    ' A plain split with no quoting, so a semicolon inside a value moves every
                    ' later field one place to the right.
                    Dim _arrayData As String() = linie.Split(";")
                    row("ID") = _arrayData(0)
                    currentLength = _arrayData(0).Length
                    If currentLength < shortestLength Then shortestLength = currentLength
                    row("UGroup") = _arrayData(1)
                    row("OGroup") = _arrayData(2)
                    row("Name") = _arrayData(3)
                    row("Verwantwortliche") = _arrayData(4)
                    row("Beschreibung") = _arrayData(5)
                    row("Bereich") = _arrayData(6)
                    ' The picker dates are stored as text through ToString, formatted by the
                    ' current culture.
                    row("gültigAb") = dtpAB.Value.ToString
                    row("gültigBis") = Me.dtpBis.Value.ToString
                    dtFile.Rows.Add(row)


                End If
                counter = counter + 1
            Next
            ' Fixes the unpadded IDs as the original values. RemoveIDPadding relies on this:
            ' RejectChanges returns to exactly these values.
            dtFile.AcceptChanges()

            ' Raising Minimum above the current Value also moves Value up and raises ValueChanged,
            ' which re-runs padding and the current report. Maximum is raised too if Minimum
            ' exceeds it. A file without data rows leaves Minimum as it is.
            If dtFile.Rows.Count > 0 Then tbStellen.Minimum = shortestLength
            ' Pads or restores the IDs depending on the padding box and on m_StatusImport. For
            ' this reason each report sets the status before calling this function.
            UpdateIDPadding(dtFile)

            Return dtFile
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim Umwandlen von csv in datatable", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Padding applies only when the box is ticked and one of the three reports that compare IDs
    ''' against the file is shown. In any other state, including the NichtVorhanden report, the
    ''' table is rolled back instead.
    ''' </summary>
    Private Sub UpdateIDPadding(dt As DataTable)
        If chkPadKostenstelle.Checked AndAlso (m_StatusImport = EnumStatusImport.Neu OrElse
           m_StatusImport = EnumStatusImport.Vorhanden OrElse
           m_StatusImport = EnumStatusImport.VorhandenUnterschiedlich) Then
            AddIDPadding(dt)
        Else
            RemoveIDPadding(dt)
        End If
    End Sub

    ''' <summary>
    ''' Each call pads the ID currently in the row, not the text read from the file. Only
    ''' RejectChanges brings that text back.
    ''' </summary>
    Private Sub AddIDPadding(dt As DataTable)
        If Not dt Is Nothing Then
            For Each row As Object In dt.Rows
                ' Removes spaces, prepends tbStellen.Value zeros, then keeps the rightmost
                ' tbStellen.Value characters. For example, "47 11" at length 6 becomes
                ' "0000004711" and then "004711". A length shorter than the ID drops characters
                ' from the left, so "123456" at length 5 gives "23456".
                row("ID") = Strings.Right(New String("0"c, CInt(tbStellen.Value)) & row("ID").ToString().Replace(" ", ""), tbStellen.Value)
            Next
        End If
    End Sub

    ''' <summary>
    ''' RejectChanges returns every row to its values at the last AcceptChanges. For a file table,
    ''' that means the unpadded IDs. The report tables are only ever filled with Rows.Add, so on
    ''' them it removes the added rows, and the report that runs next rebuilds the grid.
    ''' </summary>
    Private Sub RemoveIDPadding(dt As DataTable)
        If Not dt Is Nothing Then dt.RejectChanges()
    End Sub

    ''' <summary>
    ''' Compares the first seven header fields with the expected names, ignoring case. For example,
    ''' "ID;UGroup;OGroup;Name;Verwantwortliche;Beschreibung;Bereich" passes. Fields after the
    ''' seventh are ignored. A header with fewer than seven fields throws, and GetDatatableFromCSV's
    ''' Catch handles it.
    ''' </summary>
    Private Function KontrolleUeberschrift(tZeile As String)
        Dim rtnwert
        Dim _arrayData As String() = tZeile.Split(";")

        If _arrayData(0).ToLower = "id" AndAlso _arrayData(1).ToLower = "ugroup" AndAlso _
             _arrayData(2).ToLower = "ogroup" AndAlso _arrayData(3).ToLower = "name" AndAlso _
            _arrayData(4).ToLower = "verwantwortliche" AndAlso _arrayData(5).ToLower = "beschreibung" AndAlso _
            _arrayData(6).ToLower = "bereich" Then
            rtnwert = True
        Else
            rtnwert = False
        End If

        Return rtnwert
    End Function

    ''' <summary>
    ''' Lists the database rows whose ID also occurs in the file. Every shown value comes from the
    ''' database, not from the file. The status is set before the file is read, so UpdateIDPadding
    ''' pads the file IDs for this report.
    ''' </summary>
    Private Sub AusgabeKostenstelleVorhanden()
        Try

            lbReportUeberschrift.Text = "Welche Kostenstellen sind bereits vorhanden"
            Me.dgKosten.Columns("colkeineAktion").Visible = True
            Me.dgKosten.Columns("colNeu").Visible = True
            cmdImport.Enabled = True
            m_StatusImport = EnumStatusImport.Vorhanden

            Dim dtAusgabe As New DataTable
            dtAusgabe.Columns.Add("ID")
            dtAusgabe.Columns.Add("name")
            dtAusgabe.Columns.Add("Ogroup")
            dtAusgabe.Columns.Add("Ugroup")
            dtAusgabe.Columns.Add("Verwantwortliche")
            dtAusgabe.Columns.Add("beschreibung")
            dtAusgabe.Columns.Add("bereich")
            dtAusgabe.Columns.Add("gültigAb", GetType(DateTime))
            dtAusgabe.Columns.Add("gültigBis", GetType(DateTime))
            'Fehlermeldung, falls noch kein File ausgewählt wurde
            If tbImport.Text <> String.Empty Then
                Dim dtImport As DataTable = GetDatatableFromCSV()
                Dim dtBE As DataTable = DBLayer.GetAlleKostenstellen(m_ds)
                ' With isFirstCheck False, the call returns the file's distinct IDs, shows or
                ' hides the duplicate label, and disables cmdImport if an ID repeats.
                Dim kostenstellenImportIds As List(Of String) = CheckImportForDuplicates(dtImport, False)
                Dim anzahlRows As Integer = 0
                For Each rowV As DataRow In dtBE.Rows
                    ' IDs must match as exact text. A database ID "004711" matches the file's
                    ' "4711" only while padding to length 6 is on.
                    If kostenstellenImportIds.Contains(rowV("id")) Then
                        Dim row As DataRow = dtAusgabe.NewRow
                        row("id") = rowV("id")
                        row("name") = rowV("Name")
                        row("Ogroup") = rowV("Ogroup")
                        row("Ugroup") = rowV("Ugroup")
                        row("Verwantwortliche") = rowV("verwantwortliche")
                        row("beschreibung") = rowV("beschreibung")
                        row("bereich") = rowV("bereich")
                        row("gültigAb") = rowV("gültigAb")
                        row("gültigBis") = rowV("gültigBis")
                        dtAusgabe.Rows.Add(row)
                        anzahlRows = anzahlRows + 1
                    End If
                Next
                ' Replacing the DataSource keeps the grid's own columns, because
                ' AutoGenerateColumns is off.
                Me.dgKosten.DataSource = dtAusgabe
                lbAnzahl.Text = "Anzahl: " & anzahlRows
            Else
                MsgBox("Bitte wählen Sie zuerst ein File aus", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler bei der Ausgabe", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the file rows whose ID is not in the database, with validity dates taken from the
    ''' pickers. Both checkbox columns are hidden because cmdImport inserts every row shown. The
    ''' duplicate check for this report runs afterwards in RefreshKostenstellen, on the grid table.
    ''' </summary>
    Private Sub AusgabeKostenstelleNeu()
        Try

            lbReportUeberschrift.Text = "Welche Kostenstellen sind neu im csv File"
            cmdImport.Enabled = True
            Me.dgKosten.Columns("colkeineAktion").Visible = False
            Me.dgKosten.Columns("colNeu").Visible = False
            m_StatusImport = EnumStatusImport.Neu
            Dim dtAusgabe As New DataTable
            dtAusgabe.Columns.Add("ID")
            dtAusgabe.Columns.Add("name")
            dtAusgabe.Columns.Add("Ogroup")
            dtAusgabe.Columns.Add("Ugroup")
            dtAusgabe.Columns.Add("Verwantwortliche")
            dtAusgabe.Columns.Add("beschreibung")
            dtAusgabe.Columns.Add("bereich")
            dtAusgabe.Columns.Add("gültigAb", GetType(DateTime))
            dtAusgabe.Columns.Add("gültigBis", GetType(DateTime))
            'Fehlermeldung, falls noch kein File ausgewählt wurde
            If tbImport.Text <> String.Empty Then
                Dim dtImport As DataTable = GetDatatableFromCSV()
                Dim dtBE As DataTable = DBLayer.GetAlleKostenstellen(m_ds)
                ' Collects the database IDs. An ID seen a second time shows a message and is not
                ' added again.
                Dim listIDBE As New List(Of String)
                For Each rowV As DataRow In dtBE.Rows
                    If listIDBE.Contains(rowV("ID")) Then
                        MsgBox("ID doppelt im File")
                        Continue For
                    Else
                        listIDBE.Add(rowV("ID"))
                    End If

                Next

                Dim anzahlRows As Integer = 0
                For Each rowV As DataRow In dtImport.Rows
                    ' Exact text comparison, so whether a file ID counts as new depends on the
                    ' padding applied in GetDatatableFromCSV.
                    If listIDBE.Contains(rowV("id")) = False Then

                        Dim row As DataRow = dtAusgabe.NewRow
                        row("id") = rowV("id")
                        row("name") = rowV("Name")
                        row("Ogroup") = rowV("Ogroup")
                        row("Ugroup") = rowV("Ugroup")
                        row("Verwantwortliche") = rowV("Verwantwortliche")
                        row("beschreibung") = rowV("beschreibung")
                        row("bereich") = rowV("bereich")
                        ' Typed DateTime values from the pickers. The other reports copy the dates
                        ' stored in the database.
                        row("gültigAb") = dtpAB.Value
                        row("gültigBis") = dtpBis.Value
                        dtAusgabe.Rows.Add(row)
                        anzahlRows = anzahlRows + 1

                    End If
                Next
                Me.dgKosten.DataSource = dtAusgabe
                lbAnzahl.Text = "Anzahl: " & anzahlRows
            Else
                MsgBox("Bitte wählen Sie zuerst ein File aus", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler bei der Ausgabe", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the database rows whose ID does not occur in the file. The status is set before the
    ''' Try, so it holds even if the report fails. With this status, UpdateIDPadding rolls the
    ''' padding back, so the file IDs are compared exactly as read. The report is read-only, and
    ''' cmdImport is disabled.
    ''' </summary>
    Private Sub AusgabeKostenstelleNichtVorhanden()
        m_StatusImport = EnumStatusImport.NichtVorhanden
        Try

            lbReportUeberschrift.Text = "Welche Kostenstellen sind im csv File nicht vorhanden"
            Me.dgKosten.Columns("colkeineAktion").Visible = False
            Me.dgKosten.Columns("colNeu").Visible = False
            cmdImport.Enabled = False
            Dim dtAusgabe As New DataTable
            dtAusgabe.Columns.Add("ID")
            dtAusgabe.Columns.Add("name")
            dtAusgabe.Columns.Add("Ogroup")
            dtAusgabe.Columns.Add("Ugroup")
            dtAusgabe.Columns.Add("Verwantwortliche")
            dtAusgabe.Columns.Add("beschreibung")
            dtAusgabe.Columns.Add("bereich")
            dtAusgabe.Columns.Add("gültigAb", GetType(DateTime))
            dtAusgabe.Columns.Add("gültigBis", GetType(DateTime))
            'Fehlermeldung, falls noch kein File ausgewählt wurde
            If tbImport.Text <> String.Empty Then
                Dim dtImport As DataTable = GetDatatableFromCSV()
                Dim dtBE As DataTable = DBLayer.GetAlleKostenstellen(m_ds)
                Dim kostenstellenImportIds As List(Of String) = CheckImportForDuplicates(dtImport, False)
                Dim anzahlRows As Integer = 0
                For Each rowV As DataRow In dtBE.Rows
                    If kostenstellenImportIds.Contains(rowV("id")) = False Then

                        Dim row As DataRow = dtAusgabe.NewRow
                        row("id") = rowV("id")
                        row("name") = rowV("Name")
                        row("Ogroup") = rowV("Ogroup")
                        row("Ugroup") = rowV("Ugroup")
                        row("Verwantwortliche") = rowV("verwantwortliche")
                        row("beschreibung") = rowV("beschreibung")
                        row("bereich") = rowV("bereich")
                        row("gültigAb") = rowV("gültigAb")
                        row("gültigBis") = rowV("gültigBis")
                        dtAusgabe.Rows.Add(row)
                        anzahlRows = anzahlRows + 1

                    End If
                Next
                Me.dgKosten.DataSource = dtAusgabe
                lbAnzahl.Text = "Anzahl: " & anzahlRows
            Else
                MsgBox("Bitte wählen Sie zuerst ein File aus", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler bei der Ausgabe", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the database rows whose ID is in the file but whose name differs. The file's name goes
    ''' into name and the database's name into oldName. This report does not call
    ''' CheckImportForDuplicates, so the duplicate label keeps its earlier state.
    ''' </summary>
    Private Sub AusgabeKostenstelleVorhandenNameUnterschiedlich()
        Try
            lbReportUeberschrift.Text = "Welche Kostenstellen sind bereits vorhanden haben aber einen unterschiedlichen namen"
            Me.dgKosten.Columns("colkeineAktion").Visible = True
            Me.dgKosten.Columns("colNeu").Visible = True
            cmdImport.Enabled = True
            m_StatusImport = EnumStatusImport.VorhandenUnterschiedlich
            Dim dtAusgabe As New DataTable
            dtAusgabe.Columns.Add("ID")
            dtAusgabe.Columns.Add("name")
            dtAusgabe.Columns.Add("oldName")
            dtAusgabe.Columns.Add("Ogroup")
            dtAusgabe.Columns.Add("Ugroup")
            dtAusgabe.Columns.Add("Verwantwortliche")
            dtAusgabe.Columns.Add("beschreibung")
            dtAusgabe.Columns.Add("bereich")
            dtAusgabe.Columns.Add("gültigAb", GetType(DateTime))
            dtAusgabe.Columns.Add("gültigBis", GetType(DateTime))
            'Fehlermeldung, falls noch kein File ausgewählt wurde
            If tbImport.Text <> String.Empty Then
                Dim dtImport As DataTable = GetDatatableFromCSV()
                Dim dtBE As DataTable = DBLayer.GetAlleKostenstellen(m_ds)
                Dim kostenstellenImportDict As New Dictionary(Of String, DataRow)

                For Each rowV As DataRow In dtImport.Rows
                    ' Dictionary.Add throws on a repeated file ID, which ends the report in the
                    ' Catch below with the general output error.
                    kostenstellenImportDict.Add(rowV("ID"), rowV)
                Next

                Dim anzahlRows As Integer = 0
                For Each rowV As DataRow In dtBE.Rows
                    If kostenstellenImportDict.ContainsKey(rowV("id")) _
                        AndAlso rowV("name") <> kostenstellenImportDict(rowV("id"))("name") Then
                        Dim row As DataRow = dtAusgabe.NewRow
                        row("id") = rowV("id")
                        row("name") = kostenstellenImportDict(rowV("id"))("name")
                        row("oldName") = rowV("Name")
                        row("Ogroup") = rowV("Ogroup")
                        row("Ugroup") = rowV("Ugroup")
                        row("Verwantwortliche") = rowV("verwantwortliche")
                        row("beschreibung") = rowV("beschreibung")
                        row("bereich") = rowV("bereich")
                        row("gültigAb") = rowV("gültigAb")
                        row("gültigBis") = rowV("gültigBis")
                        dtAusgabe.Rows.Add(row)
                        anzahlRows = anzahlRows + 1
                    End If
                Next
                Me.dgKosten.DataSource = dtAusgabe
                lbAnzahl.Text = "Anzahl: " & anzahlRows
            Else
                MsgBox("Bitte wählen Sie zuerst ein File aus", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler bei der Ausgabe", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the distinct IDs in first-seen order and, separately, every repeat. For example,
    ''' IDs A, B, A give [A, B] and [A], and three A's give [A] and [A, A]. Only a call with
    ''' isFirstCheck False and a non-Nothing table returns the list; every other call returns
    ''' Nothing.
    ''' </summary>
    Private Function CheckImportForDuplicates(dt As DataTable, Optional isFirstCheck As Boolean = False)
        Dim hasDuplicates As Boolean
        Dim duplicateIds As New List(Of String)
        If Not dt Is Nothing Then
            Dim kostenstellenImportIds As New List(Of String)
            For Each rowV As DataRow In dt.Rows
                If kostenstellenImportIds.Contains(rowV("ID")) Then
                    hasDuplicates = True
                    duplicateIds.Add(rowV("ID"))
                Else
                    kostenstellenImportIds.Add(rowV("ID"))
                End If
            Next

            If isFirstCheck Then
                If hasDuplicates Then
                    MsgBox("In der ausgewählten Importfile ist die selbe Kostenstellen mehrmals vorhanden." & vbNewLine &
                           " Aus Sicherheitsgründen ist das Importieren aus dieser Datei daher nicht möglich." & vbNewLine &
                           "Problemhafte IDs: " & String.Join(", ", duplicateIds), MsgBoxStyle.Critical, "Fehler")
                    ' With tbImport empty, every report and cmdImport stop with the message to
                    ' choose a file until a new file is picked.
                    tbImport.Text = Nothing
                End If
            Else
                lblDuplikate.Visible = hasDuplicates
                ' The tooltip is set on every call, so with no duplicates it lists no IDs.
                ToolTip1.SetToolTip(lblDuplikate, "Problemhafte IDs: " & String.Join(", ", duplicateIds))
                ' Any repeated ID in the checked table blocks the import button; it never enables it.
                If hasDuplicates Then cmdImport.Enabled = False
                Return kostenstellenImportIds
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Re-runs the report that m_StatusImport names, after setting the name column for it. Because
    ''' every report re-reads the file, this also picks up changed dates and padding. With no report
    ''' chosen yet, it only unticks the padding box.
    ''' </summary>
    Private Sub RefreshKostenstellen()
        Select Case m_StatusImport
            Case EnumStatusImport.Vorhanden
                SetVorhandenUnterschiedlichColumns(False)
                AusgabeKostenstelleVorhanden()
            Case EnumStatusImport.Neu
                SetVorhandenUnterschiedlichColumns(False)
                AusgabeKostenstelleNeu()
                ' Only this report leaves the duplicate check to the grid, whose table holds the
                ' file's new rows; it can only turn off the cmdImport that the report enabled. The
                ' other reports check the file itself, and a check of their database rows here
                ' would hide the duplicate label again.
                CheckImportForDuplicates(dgKosten.DataSource)
            Case EnumStatusImport.VorhandenUnterschiedlich
                SetVorhandenUnterschiedlichColumns(True)
                AusgabeKostenstelleVorhandenNameUnterschiedlich()
            Case EnumStatusImport.NichtVorhanden
                SetVorhandenUnterschiedlichColumns(False)
                AusgabeKostenstelleNichtVorhanden()
            Case Else
                chkPadKostenstelle.Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Only the name-differs report shows the database name beside the file name, so only that
    ''' report renames the header and shows colOldName.
    ''' </summary>
    Private Sub SetVorhandenUnterschiedlichColumns(inVorhandenUnterschiedlichView As Boolean)
        Dim colName As DataGridViewColumn = Me.dgKosten.Columns("colName")
        Dim colOldName As DataGridViewColumn = Me.dgKosten.Columns("colOldName")

        If inVorhandenUnterschiedlichView Then
            colName.HeaderText = "Name in der Importdatei"
            colOldName.Visible = True
        Else
            colName.HeaderText = "Name"
            colOldName.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The dialog result is not checked. A cancelled dialog keeps SelectedPath as it was, empty at
    ''' first, and Path.Combine then yields the bare relative name Kosten.csv.
    ''' </summary>
    Private Sub cmdFolder_Click(sender As Object, e As EventArgs) Handles cmdFolder.Click
        Dim myFolder As New FolderBrowserDialog
        myFolder.ShowDialog()
        tbExportpfad.Text = Path.Combine(myFolder.SelectedPath, "Kosten.csv")
    End Sub

    ''' <summary>
    ''' Writes the header that KontrolleUeberschrift accepts, followed by one line per database row
    ''' in the export period. The file can therefore be read back by the import. Each data line ends
    ''' with an extra semicolon, giving an eighth empty field that the import ignores.
    ''' </summary>
    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        Try
            If tbExportpfad.Text <> String.Empty Then
                Dim exportFileName As String = tbExportpfad.Text
                ' Yes deletes the existing file before writing; No cancels the whole export.
                If System.IO.File.Exists(exportFileName) = True Then
                    Dim result As MsgBoxResult = MsgBox("File bereits vorhanden (" & exportFileName & ")" & vbNewLine & " Wollen Sie das File löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                    If result = MsgBoxResult.Yes Then
                        System.IO.File.Delete(exportFileName)
                    Else
                        Exit Sub
                    End If
                End If
                ' The export period comes from the export pickers alone. The import pickers play
                ' no part here.
                Dim dt As DataTable = DBLayer.GetAlleKostenstellenByDatum(m_ds, dtpExportAb.Value, dtpExportBis.Value)
                Dim exportText As String = "ID;Ugroup;Ogroup;Name;Verwantwortliche;Beschreibung;Bereich" & vbNewLine
                For Each dr As DataRow In dt.Rows
                    exportText = exportText & dr("id").ToString & ";" & dr("ugroup").ToString & ";" & dr("ogroup").ToString & ";" & dr("name").ToString & ";" & dr("verwantwortliche").ToString & ";" & dr("beschreibung").ToString & ";" & dr("bereich").ToString & ";" & vbNewLine
                Next

                Dim writer As StreamWriter = New StreamWriter(tbExportpfad.Text, False, Encoding.Default)
                writer.Write(exportText)
                writer.Close()
                MsgBox("Der Export war erfolgreich!", MsgBoxStyle.Information)
            Else
                MsgBox("Exportpfad muss ausgefüllt werden.", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim Export", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first report call sets m_StatusImport, so RefreshKostenstellen then re-runs the same
    ''' report, with the name column set for it. The Neu button additionally gets the grid duplicate
    ''' check this way.
    ''' </summary>
    Private Sub cmdKostVorh_Click(sender As Object, e As EventArgs) Handles cmdKostVorh.Click
        EnableStellenSelection(True)
        EnableDateSelect(False)
        AusgabeKostenstelleVorhanden()
        RefreshKostenstellen()
    End Sub

    ''' <summary>
    ''' Only the Neu report writes the picker dates into its rows, so only this button enables the
    ''' date selection.
    ''' </summary>
    Private Sub cmdKostNeu_Click(sender As Object, e As EventArgs) Handles cmdKostNeu.Click
        EnableStellenSelection(True)
        EnableDateSelect(True)
        AusgabeKostenstelleNeu()
        RefreshKostenstellen()
    End Sub

    ''' <summary>
    ''' This report compares unpadded IDs, so padding is switched off. Turning it off also re-runs
    ''' the previous report once through CheckedChanged before this one replaces it.
    ''' </summary>
    Private Sub cmdKostNichtVorh_Click(sender As Object, e As EventArgs) Handles cmdKostNichtVorh.Click
        EnableStellenSelection(False)
        EnableDateSelect(False)
        AusgabeKostenstelleNichtVorhanden()
        RefreshKostenstellen()
    End Sub

    Private Sub cmdKostenstelleNameUnterschiedlich_Click(sender As Object, e As EventArgs) Handles cmdKostenstelleNameUnterschiedlich.Click
        EnableStellenSelection(False)
        EnableDateSelect(False)
        AusgabeKostenstelleVorhandenNameUnterschiedlich()
        RefreshKostenstellen()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enables or disables the import date pickers together with their two labels.
    ''' </summary>
    Private Sub EnableDateSelect(wantedstate As Boolean)
        Me.Label3.Enabled = wantedstate
        Me.Label4.Enabled = wantedstate
        dtpAB.Enabled = wantedstate
        dtpBis.Enabled = wantedstate
    End Sub

    ''' <summary>
    ''' A new date re-runs the current report. Only the Neu report shows the date in its rows.
    ''' </summary>
    Private Sub OndtpABChange(sender As DateTimePicker, e As EventArgs) Handles dtpAB.ValueChanged
        RefreshKostenstellen()
    End Sub

    Private Sub OndtpBisChange(sender As DateTimePicker, e As EventArgs) Handles dtpBis.ValueChanged
        RefreshKostenstellen()
    End Sub

    ''' <summary>
    ''' Only switching from ticked to off does anything beyond enabling: the grid table is rolled
    ''' back and the box unticked. Unticking raises CheckedChanged, which rolls back again and
    ''' re-runs the current report. Enabling leaves the tick as it was.
    ''' </summary>
    Private Sub EnableStellenSelection(wantedstate As Boolean)
        If chkPadKostenstelle.Checked <> wantedstate AndAlso wantedstate = False Then
            RemoveIDPadding(dgKosten.DataSource)
            chkPadKostenstelle.Checked = False
        End If
        chkPadKostenstelle.Enabled = wantedstate
    End Sub

    ''' <summary>
    ''' Ticks every row in the current column, but only for the two checkbox columns. If there is no
    ''' current cell, the exception is logged. Ticking all of keine Aktion and all of Neu einspielen
    ''' makes EintraegeAusgewaehlt refuse the import.
    ''' </summary>
    Private Sub cmsAlle_Click(sender As Object, e As EventArgs) Handles cmsAlle.Click
        Try
            Dim spalte As String = dgKosten.Columns(dgKosten.CurrentCell.ColumnIndex).Name
            For Each dgrV As DataGridViewRow In dgKosten.Rows
                If spalte = "colkeineAktion" OrElse spalte = "colneu" Then
                    dgrV.Cells(dgKosten.CurrentCell.ColumnIndex).Value = True
                End If
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim auswählen", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart to cmsAlle_Click: it unticks every row of the current checkbox column. A
    ''' column left with no ticks fails EintraegeAusgewaehlt unless the other column is ticked.
    ''' </summary>
    Private Sub cmsKeine_Click(sender As Object, e As EventArgs) Handles cmsKeine.Click
        Try
            Dim spalte As String = dgKosten.Columns(dgKosten.CurrentCell.ColumnIndex).Name
            For Each dgrV As DataGridViewRow In dgKosten.Rows
                If spalte = "colkeineAktion" OrElse spalte = "colneu" Then
                    dgrV.Cells(dgKosten.CurrentCell.ColumnIndex).Value = False
                End If
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FImportExport), "Fehler beim auswählen", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-pads the grid table at the new length, then re-runs the report, which rebuilds the grid
    ''' from the file with the same length.
    ''' </summary>
    Private Sub tbStellen_ValueChange(sender As NumericUpDown, e As EventArgs) Handles tbStellen.ValueChanged
        UpdateIDPadding(dgKosten.DataSource)
        RefreshKostenstellen()
    End Sub

    ''' <summary>
    ''' The length controls follow the box. Re-padding and re-running the report then apply the
    ''' change to the grid.
    ''' </summary>
    Private Sub chkPadKostenstelle_CheckedChanged(sender As CheckBox, e As EventArgs) Handles chkPadKostenstelle.CheckedChanged
        If chkPadKostenstelle.Checked Then
            lblKostenstelleLength.Enabled = True
            tbStellen.Enabled = True
        Else
            lblKostenstelleLength.Enabled = False
            tbStellen.Enabled = False
        End If
        UpdateIDPadding(dgKosten.DataSource)
        RefreshKostenstellen()
    End Sub
End Class
