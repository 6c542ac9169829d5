Imports GarlaRen

''' <summary>The cost-centre editor FKostenEdit.</summary>
Public Class KostenEditTests
    Inherits DataTest

    ''' <summary>
    ''' Show raises Load, so the grid is filled and the form's handlers run before a test touches
    ''' it; the caller gets a live, non-modal form.
    ''' </summary>
    Private Function Open() As FKostenEdit
        Dim f As New FKostenEdit(ds)
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Setting the cell value alone leaves the edit pending in the grid; EndCurrentEdit on the
    ''' grid's currency manager commits it to the bound DataTable, so the row becomes Modified and a
    ''' following save or discard sees the change.
    ''' </summary>
    Private Shared Sub SetCell(dg As DataGridView, row As Integer, column As String, value As Object)
        dg.Rows(row).Cells(column).Value = value
        dg.BindingContext(dg.DataSource).EndCurrentEdit()
    End Sub

    <Fact>
    Public Sub ListsCurrentCostCentresOrAllWithExpiredRed()
        ' The fixture has four cost centres; by default only the three still valid show, sorted by
        ' ID, and the expired 00400 stays hidden.
        Dim f = Open()
        Assert.Equal({"00100", "00200", "12345678"}, Shown(f, "colKostenID"))
        Assert.Equal("Anzahl: 3", Find(Of Label)(f, "lbAnzahl").Text)
        ' 00100 is assigned to Rathaus and Schule, so its Liegenschaft names come joined with a
        ' comma after each one, the last included.
        Assert.Equal("Rathaus,Schule,", Grid(f).Rows(0).Cells("colWirtschaftskoerper").Value)
        Find(Of CheckBox)(f, "chkShowAbgelaufene").Checked = True
        ' With expired ones shown, 00400 sorts in at index 2 and the count label follows to 4.
        Assert.Equal({"00100", "00200", "00400", "12345678"}, Shown(f, "colKostenID"))
        Assert.Equal("Anzahl: 4", Find(Of Label)(f, "lbAnzahl").Text)
        ' Reading FormattedValue raises CellFormatting for these two cells, so any row styling
        ' done there has run before the colours are compared.
        Dim unused = Grid(f).Rows(2).Cells("colGueltigBis").FormattedValue & Grid(f).Rows(1).Cells("colGueltigBis").FormattedValue
        Assert.Equal(Color.Red, Grid(f).Rows(2).DefaultCellStyle.BackColor)
        Assert.NotEqual(Color.Red, Grid(f).Rows(1).DefaultCellStyle.BackColor)
        ' No message box came up while listing or toggling.
        Assert.Empty(p.Texts)
    End Sub

    <Fact>
    Public Sub AddPadsTakesTheUsersOrganisationAndSaves()
        Dim f = Open()
        ' With padding on, the typed id is left-filled with zeros to the number of places, 5 here:
        ' "123" becomes "00123".
        Find(Of CheckBox)(f, "chkAuffuellen").Checked = True
        Find(Of TextBox)(f, "tbKostenstelle").Text = "123"
        Click(f, "cmdAdd")
        ' The new row is found by its Added state in the bound table, not by its grid position.
        Dim added = DirectCast(Grid(f).DataSource, DataTable).Rows.Cast(Of DataRow).Single(Function(r) r.RowState = DataRowState.Added)
        Assert.Equal("00123", added("ID"))
        Dim newRow = Grid(f).Rows(Array.IndexOf(Shown(f, "colKostenID"), "00123"))
        Assert.IsType(Of Bitmap)(newRow.Cells("colDelete").FormattedValue)
        Assert.Equal("Anzahl: 4", Find(Of Label)(f, "lbAnzahl").Text)
        ' A new cost centre takes the organisation of the signed-in user, ORG-A for anna.
        Assert.Equal("ORG-A", added("ogroup"))
        ' Validity runs from 1 January of this year to 31 December twenty years on.
        Assert.Equal(New Date(Today.Year, 1, 1), added("gültigAb"))
        Assert.Equal(New Date(Today.Year + 20, 12, 31), added("gültigBis"))
        ' Saving closes the dialog with OK and writes the Added row to T_KOSTEN, after which the
        ' success text is the only message.
        Click(f, "cmdSave")
        Assert.Equal(DialogResult.OK, f.DialogResult)
        Assert.Equal("ORG-A", Scalar(ds, "select OGROUP from T_KOSTEN where ID = '00123'"))
        Assert.Equal(New Date(Today.Year + 20, 12, 31), CDate(Scalar(ds, "select gültigBis from T_KOSTEN where ID = '00123'")))
        Assert.Equal({"Speichern erfolgreich."}, p.Texts)
    End Sub

    <Fact>
    Public Sub AddRefusesAnEmptyFieldAndAnExistingID()
        Dim f = Open()
        ' The first click has an empty text box and the second an id the fixture already holds;
        ' each is refused with its own message and no row is added.
        Click(f, "cmdAdd")
        Find(Of TextBox)(f, "tbKostenstelle").Text = "00200"
        Click(f, "cmdAdd")
        Assert.Equal({"Kostenstelle muss ausgefüllt sein.", "Die angegebene Kostenstelle ist bereits vorhanden"}, p.Texts)
        Assert.Equal(3, Grid(f).Rows.Count)
        ' As nothing was added, there is nothing to save and the button stays off.
        Assert.False(Find(Of Button)(f, "cmdSave").Enabled)
    End Sub

    <Fact>
    Public Sub WithoutPaddingTheIdStaysAsTyped()
        Dim f = Open()
        ' Padding is off by default, so "77" is stored with two characters, not widened to the
        ' five places.
        Find(Of TextBox)(f, "tbKostenstelle").Text = "77"
        Click(f, "cmdAdd")
        Click(f, "cmdSave")
        Assert.Equal(1L, Scalar(ds, "select count(*) from T_KOSTEN where ID = '77'"))
    End Sub

    <Fact>
    Public Sub EditedCellIsSavedAndDiscardReloads()
        Dim f = Open()
        ' Row 1 is 00200 in the ID order.
        SetCell(Grid(f), 1, "colKostenName", "Schulverwaltung")
        Click(f, "cmdSave")
        Assert.Equal("Schulverwaltung", Scalar(ds, "select NAME from T_KOSTEN where ID = '00200'"))
        SetCell(Grid(f), 0, "colKostenName", "Verworfen")
        ' Discarding drops the unsaved name on 00100 and reloads from the database, so grid and
        ' table both keep the saved value.
        Click(f, "cmdVerwerfen")
        Assert.Equal("Verwaltung", Grid(f).Rows(0).Cells("colKostenName").Value)
        Assert.Equal("Verwaltung", Scalar(ds, "select NAME from T_KOSTEN where ID = '00100'"))
    End Sub

    <Fact>
    Public Sub ARowThatFailsToSaveStaysPendingForTheNextSave()
        ' A SQLite trigger aborts any update of 00200, so the save succeeds for 00100 and fails
        ' for 00200 within the same click.
        Exec(ds, "create trigger gesperrt before update on T_KOSTEN when old.ID = '00200' begin select raise(abort, 'gesperrt'); end")
        Dim f = Open()
        SetCell(Grid(f), 0, "colKostenName", "Verwaltung Neu")
        SetCell(Grid(f), 1, "colKostenName", "Schulamt Neu")
        Click(f, "cmdSave")
        Assert.Equal("Verwaltung Neu", Scalar(ds, "select NAME from T_KOSTEN where ID = '00100'"))
        ' The failed row is still pending, so save stays enabled.
        Assert.True(Find(Of Button)(f, "cmdSave").Enabled)
        Exec(ds, "drop trigger gesperrt")
        ' With the trigger gone the same pending change goes through, and nothing is left to save.
        Click(f, "cmdSave")
        Assert.Equal("Schulamt Neu", Scalar(ds, "select NAME from T_KOSTEN where ID = '00200'"))
        Assert.False(Find(Of Button)(f, "cmdSave").Enabled)
    End Sub

    <Fact>
    Public Sub DeleteColumnRetiresAfterYesOnly()
        Dim f = Open()
        ' The first delete click gets No, the second Yes.
        p.Answer(DialogResult.No, DialogResult.Yes)
        ' After No the row stays and the grid keeps its three rows.
        ClickCell(Grid(f), "colDelete", 1)
        Assert.Equal(3, Grid(f).Rows.Count)
        ClickCell(Grid(f), "colDelete", 1)
        ' Yes does not remove the row from T_KOSTEN; it sets gültigBis to today, which retires it
        ' and drops it from the list of current cost centres.
        Assert.Equal(Today, CDate(Scalar(ds, "select gültigBis from T_KOSTEN where ID = '00200'")).Date)
        Assert.Equal({"00100", "12345678"}, Shown(f, "colKostenID"))
    End Sub

    <Fact>
    Public Sub LupeColumnsPickOGroupAndUGroup()
        Dim f = Open()
        ' The pick list holds the distinct organisation groups in sorted order, so row 1 is ORG-A;
        ' the action runs inside the modal dialog through Prompts.
        p.OnDialog(Sub(d)
                       Dim pick = Find(Of DataGridView)(d, "dgAuswahl")
                       Assert.Equal({"ORG-A", "ORG-B", "O1"}.OrderBy(Function(x) x), pick.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                       pick.CurrentCell = pick.Rows(1).Cells(0)
                       Click(d, "cmdOK")
                   End Sub)
        ClickCell(Grid(f), "colSucheOgroup", 0)
        ' The second pick sets the sub-group of row 0 to the entry in row 1, U2 in the assertion
        ' below.
        p.OnDialog(Sub(d)
                       Dim pick = Find(Of DataGridView)(d, "dgAuswahl")
                       pick.CurrentCell = pick.Rows(1).Cells(0)
                       Click(d, "cmdOK")
                   End Sub)
        ClickCell(Grid(f), "colSucheUgroup", 0)
        ' A failed assertion inside a dialog action was caught in its callback; Check rethrows it
        ' here so the test fails.
        p.Check()
        Assert.Equal("ORG-A", Grid(f).Rows(0).Cells("colOgroup").Value)
        Assert.Equal("U2", Grid(f).Rows(0).Cells("colUgroup").Value)
        Assert.True(Find(Of Button)(f, "cmdSave").Enabled)
    End Sub

    <Fact>
    Public Sub PlacesStartAtTheCommonestIdLength()
        ' Three of the four fixture ids have five characters and one has eight, so the places
        ' start at 5.
        Assert.Equal(5D, Find(Of NumericUpDown)(Open(), "tbStellen").Value)
    End Sub

    <Fact>
    Public Sub HostReloadsOnlyAfterASave()
        ' The host opens the editor by dialog name; the queued action adds 00500, saves and
        ' closes, so the host is asked to reload only because a save happened.
        Dim plugin As New KostenstelleMgmt With {.DataSource = ds}
        p.OnDialog(Sub(d)
                       Find(Of TextBox)(d, "tbKostenstelle").Text = "00500"
                       Click(d, "cmdAdd")
                       Click(d, "cmdSave")
                       d.Close()
                   End Sub)
        Dim e As New RkvDesktopBridge.ModuleDialogEventArgs("KostenstellenVerwaltung")
        plugin.OnShowModuleDialog(Me, e)
        p.Check()
        Assert.True(e.ShouldReload)
        Assert.Equal(1L, Scalar(ds, "select count(*) from T_KOSTEN where ID = '00500'"))
    End Sub
End Class
