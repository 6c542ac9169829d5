Imports System.Text
Imports GarlaRen

''' <summary>CSV import and export (FImportExport).</summary>
Public Class ImportExportTests
    Inherits DataTest

    ''' <summary>
    ''' These are the seven column names, semicolon separated, that an import file must start with.
    ''' The export writes the same line, and a file with other columns is refused with a message.
    ''' </summary>
    Private Const Header = "ID;Ugroup;Ogroup;Name;Verwantwortliche;Beschreibung;Bereich"
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own empty folder, and one
    ''' test's import.csv and Kosten.csv never meet another's.
    ''' </summary>
    Private ReadOnly m_Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "garlaren-" & Guid.NewGuid.ToString)).FullName

    Private Function Csv(ParamArray lines As String()) As String
        Dim file = Path.Combine(m_Folder, "import.csv")
        ' The file is written with Encoding.Default, the same encoding the exported file is read
        ' back with below, so names with umlauts compare alike.
        IO.File.WriteAllLines(file, lines, Encoding.Default)
        Return file
    End Function

    ''' <summary>Opens the dialog and chooses the file through its open-file dialog.</summary>
    Private Function OpenWith(file As String) As FImportExport
        Dim f As New FImportExport(ds)
        f.Show()
        p.OnDialog(Sub(d) ChooseFile(d, file))
        Click(f, "cmdImpAuswahl")
        p.Check()
        Return f
    End Function

    Private Function OpenWithSample() As FImportExport
        ' Against the database, 00100 exists under the same name, 00200 exists under the name
        ' Schulamt, and 00300 is new. 00400 and 12345678 are in the database but not in this file.
        Return OpenWith(Csv(Header, "00100;U1;ORG-A;Verwaltung;;;B", "00200;U2;ORG-B;Schulamt Neu;;;B", "00300;U9;ORG-C;Bad;Kurz;Hallenbad;B3"))
    End Function

    Private Shared Function ExportTab(f As Form) As Form
        ' This only switches tabs. The buttons clicked afterwards are still found by name on the
        ' form.
        Find(Of TabControl)(f, "TabControl1").SelectedTab = Find(Of TabPage)(f, "TabExport")
        Return f
    End Function

    <Fact>
    Public Sub OpensWithoutAMessage()
        Dim f As New FImportExport(ds)
        f.Show()
        Assert.Empty(p.Texts)
        ' cmdImport starts disabled while no file has been chosen.
        Assert.False(Find(Of Button)(f, "cmdImport").Enabled)
    End Sub

    <Fact>
    Public Sub ChoosingAFileChecksTheHeader()
        OpenWith(Csv("ID;Name;Ogroup", "00100;x;y"))
        Assert.Equal("Bitte kontrollieren Sie das Importfile.", p.Texts(0))
    End Sub

    <Fact>
    Public Sub AnIdTwiceIsNamedAndThePathCleared()
        Dim f = OpenWith(Csv(Header, "00100;U1;O;A;;;B", "00500;U1;O;B;;;B", "00100;U1;O;C;;;B"))
        ' With 00100 in the file twice, the message names it and the path in tbImport is emptied.
        Assert.Contains("Problemhafte IDs: 00100", p.Texts(0))
        Assert.Equal("", Find(Of TextBox)(f, "tbImport").Text)
    End Sub

    <Fact>
    Public Sub VorhandenListsTheDatabaseRowsInTheFileAndImportsTheMarkedOnes()
        Dim f = OpenWithSample()
        ' Opening a file lists the file rows whose IDs are already in the database. In this view
        ' colName holds the database's name, Schulamt, not the file's Schulamt Neu.
        Assert.Equal({"00100", "00200"}, Shown(f))
        Assert.Equal({"Verwaltung", "Schulamt"}, Shown(f, "colName"))
        Dim dg = Grid(f)
        ' Laid out as on .NET: whole IDs, the Fill column leaves room for every other column, and
        ' choosing in the last one scrolls nothing out of sight.
        Pump()
        Assert.True(dg.Columns("colID").Width >= TextRenderer.MeasureText("00100", dg.Font).Width)
        Assert.True(dg.RowHeadersWidth + dg.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width) <= dg.ClientSize.Width)
        dg.CurrentCell = dg.Rows(0).Cells("colneu")
        Assert.Equal(0, dg.HorizontalScrollingOffset)
        dg.Rows(0).Cells("colneu").Value = True
        Click(f, "cmdImport")
        ' Each row needs exactly one mark. Row 0, marked colneu, is fine, but row 1 with no mark
        ' makes the whole import fail.
        Assert.Equal("Es ist nicht für jede Kostenstellen eine Auswahl getroffen worden, bzw. gibt es zuviele Zuordnungen. ", p.Texts.Last())
        dg.Rows(1).Cells("colkeineAktion").Value = True
        ' Two marks on one row fail as well. The check below shows that 00100, though marked
        ' correctly, was not written, so all rows are checked before any is saved.
        dg.Rows(1).Cells("colneu").Value = True
        Click(f, "cmdImport")
        Assert.StartsWith("Es ist nicht für jede", p.Texts.Last())
        Assert.True(IsDBNull(Scalar(ds, "select BESCHREIBUNG from T_KOSTEN where ID = '00100'")))
        dg.Rows(1).Cells("colneu").Value = False
        Click(f, "cmdImport")
        ' With exactly one mark per row the import goes through.
        Assert.Equal("Import erfolgreich", p.Texts.Last())
        ' The marked row is written again (empty texts instead of NULL); the other is left alone.
        Assert.Equal("", Scalar(ds, "select BESCHREIBUNG from T_KOSTEN where ID = '00100'"))
        Assert.True(IsDBNull(Scalar(ds, "select BESCHREIBUNG from T_KOSTEN where ID = '00200'")))
    End Sub

    <Fact>
    Public Sub NeuListsTheNewFileRowsWithTheChosenDatesAndInsertsThem()
        Dim f = OpenWithSample()
        ' The Neu view lists the file rows missing from the database. The two date pickers give
        ' the new rows' gültigAb and gültigBis, and the import below succeeds with no mark set in
        ' this view.
        Click(f, "cmdKostNeu")
        Find(Of DateTimePicker)(f, "dtpAB").Value = #3/1/2026#
        Find(Of DateTimePicker)(f, "dtpBis").Value = #2/28/2030#
        Assert.Equal({"00300"}, Shown(f))
        Click(f, "cmdImport")
        Dim row = ds.RunQuery("select * from T_KOSTEN where ID = '00300'").Rows(0)
        Assert.Equal("Bad", row("NAME"))
        Assert.Equal("Hallenbad", row("BESCHREIBUNG"))
        Assert.Equal(#3/1/2026#, CDate(row("gültigAb")).Date)
        Assert.Equal(#2/28/2030#, CDate(row("gültigBis")).Date)
        ' The single message shows that the insert ran without any other note.
        Assert.Equal({"Import erfolgreich"}, p.Texts)
    End Sub

    <Fact>
    Public Sub NichtVorhandenListsTheMissingRowsReadOnly()
        Dim f = OpenWithSample()
        Click(f, "cmdKostNichtVorh")
        ' The Nicht vorhanden view lists the database rows absent from the file, and cmdImport is
        ' disabled in it.
        Assert.Equal({"00400", "12345678"}, Shown(f))
        Assert.False(Find(Of Button)(f, "cmdImport").Enabled)
    End Sub

    <Fact>
    Public Sub AndererNameShowsBothNamesAndRenames()
        Dim f = OpenWithSample()
        Click(f, "cmdKostenstelleNameUnterschiedlich")
        ' Only 00200 differs in name. colName shows the file's name, and colOldName, made visible
        ' in this view, shows the database's name.
        Assert.Equal({"00200"}, Shown(f))
        Assert.Equal("Schulamt Neu", Grid(f).Rows(0).Cells("colName").Value)
        Assert.Equal("Schulamt", Grid(f).Rows(0).Cells("colOldName").Value)
        Assert.True(Grid(f).Columns("colOldName").Visible)
        ' Marking colneu and importing writes the file's name over the database's.
        Grid(f).Rows(0).Cells("colneu").Value = True
        Click(f, "cmdImport")
        Assert.Equal("Schulamt Neu", Scalar(ds, "select NAME from T_KOSTEN where ID = '00200'"))
    End Sub

    <Fact>
    Public Sub PaddingPadsTheFileIdsToThePlacesChosen()
        AddKosten(ds, "004711", "Sechs", #1/1/2020#, #12/31/2040#)
        ' The database holds 004711, and the file has 100 and 4711. Unpadded, neither matches an
        ' ID, so the list is empty.
        Dim f = OpenWith(Csv(Header, "100;U;O;Hundert;;;B", "4711;U;O;Sechs;;;B"))
        Assert.Empty(Shown(f))
        Find(Of CheckBox)(f, "chkPadKostenstelle").Checked = True
        ' Padding with the default places turns 100 into 00100, which is found. 4711 becomes
        ' 04711, which is not.
        Assert.Equal({"00100"}, Shown(f))
        Find(Of NumericUpDown)(f, "tbStellen").Value = 6
        ' At six places 4711 becomes 004711, which is found, and 100 becomes 000100, which is not,
        ' so the listed ID changes.
        Assert.Equal({"004711"}, Shown(f))
        Find(Of CheckBox)(f, "chkPadKostenstelle").Checked = False
        ' Unchecking drops the padding again. The list follows each change without another click.
        Assert.Empty(Shown(f))
    End Sub

    <Fact>
    Public Sub ExportWritesTheCostCentresValidOverTheRangeAndAsksBeforeReplacing()
        Dim f As New FImportExport(ds)
        f.Show()
        ExportTab(f)
        Click(f, "cmdExport")
        ' Exporting before a folder is chosen gives only this message.
        Assert.Equal("Exportpfad muss ausgefüllt werden.", p.Texts.Last())
        p.OnDialog(Sub(d) ChooseFolder(d, m_Folder))
        Click(f, "cmdFolder")
        p.Check()
        Dim file = Path.Combine(m_Folder, "Kosten.csv")
        ' An existing Kosten.csv makes the export ask before replacing it. No leaves the old
        ' content, and Yes overwrites it.
        IO.File.WriteAllText(file, "alt")
        p.Answer(DialogResult.No)
        Click(f, "cmdExport")
        Assert.Equal("alt", IO.File.ReadAllText(file))
        p.Answer(DialogResult.Yes)
        Click(f, "cmdExport")
        ' Each data line ends with a semicolon that the header lacks, and empty fields stay empty.
        ' 00400 is not written.
        Assert.Equal({Header, "00100;U1;ORG-A;Verwaltung;;;B;", "00200;U2;ORG-B;Schulamt;;;B;", "12345678;U1;O1;Lang;;;B;"}, IO.File.ReadAllLines(file, Encoding.Default))
        Assert.Equal("Der Export war erfolgreich!", p.Texts.Last())
    End Sub

    <Fact>
    Public Sub AnExportReadsBackAsNothingNew()
        Dim f As New FImportExport(ds)
        f.Show()
        ExportTab(f)
        p.OnDialog(Sub(d) ChooseFolder(d, m_Folder))
        Click(f, "cmdFolder")
        ' The folder is new to this test, so no Kosten.csv exists yet and no replace question
        ' comes up.
        Click(f, "cmdExport")
        Dim back = OpenWith(Path.Combine(m_Folder, "Kosten.csv"))
        ' The three exported IDs are all found in the database. The Neu and name-difference views
        ' stay empty, so export and import agree.
        Assert.Equal({"00100", "00200", "12345678"}, Shown(back))
        Click(back, "cmdKostNeu")
        Assert.Empty(Shown(back))
        Click(back, "cmdKostenstelleNameUnterschiedlich")
        Assert.Empty(Shown(back))
    End Sub
End Class
