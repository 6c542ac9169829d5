Imports GarlaRen

''' <summary>Assigning Liegenschaften and cost centres (FKostenstelleLiegenschaften).</summary>
Public Class LiegenschaftenTests
    Inherits DataTest

    Private Function Open(kostenID As String) As FKostenstelleLiegenschaften
        Dim f As New FKostenstelleLiegenschaften(ds, kostenID)
        f.Show()
        Return f
    End Function

    ''' <summary>The ids of the ticked rows, from the given id column.</summary>
    Private Shared Function Ticked(f As Form, idColumn As String) As String()
        ' Rows are read from the grid's check column and the ids sorted, so assertions do not
        ' depend on row order.
        Return Grid(f).Rows.Cast(Of DataGridViewRow).Where(Function(r) CBool(r.Cells("colCHK").Value)).Select(Function(r) CStr(r.Cells(idColumn).Value)).OrderBy(Function(x) x).ToArray()
    End Function

    ''' <summary>Ticks as a click does under Mono: the cell goes into edit mode, flips, and the edit ends.</summary>
    Private Shared Sub Tick(f As Form, row As Integer, value As Boolean)
        Dim dg = Grid(f)
        dg.CurrentCell = dg.Rows(row).Cells("colCHK")
        dg.BeginEdit(False)
        ' The click is raised only when the value must change; a second click would flip it back.
        If CBool(dg.CurrentCell.Value) <> value Then ClickCell(dg, "colCHK", row)
        dg.EndEdit()
        ' Commits the ticked value to the bound table before a save or a mode switch reads it.
        dg.BindingContext(dg.DataSource).EndCurrentEdit()
    End Sub

    Private Function Assigned(column As String, where As String) As String()
        ' The column and condition are joined into the SQL as they are; ordering by the first
        ' column keeps the arrays comparable.
        Return ds.RunQuery("select " & column & " from T_KOSTEN_LIEGENSCHAFT where " & where & " order by 1").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    Private Shared Sub Menu(f As Form, name As String)
        Grid(f).ContextMenuStrip.Items(name).PerformClick()
    End Sub

    <Fact>
    Public Sub TicksShowForTheFirstAndALaterCostCentre()
        Dim f = Open("00100")
        ' Every Liegenschaft is listed, three in all, with the two assigned to 00100 ticked.
        Assert.Equal({"000100", "000200"}, Ticked(f, "colLiegID"))
        Assert.Equal("Anzahl: 3", Find(Of Label)(f, "lbAnzahl").Text)
        Exec(ds, "insert into T_KOSTEN_LIEGENSCHAFT (KOSTENID, RKVID) values ('12345678', '000300')")
        ' A second form opened for another cost centre reads the assignment inserted after the
        ' first form loaded.
        Assert.Equal({"000300"}, Ticked(Open("12345678"), "colLiegID"))
    End Sub

    <Fact>
    Public Sub SaveReplacesTheCostCentresAssignments()
        Dim f = Open("00100")
        ' Unticks Schule and ticks Bad, so a save must both remove and add rows.
        Tick(f, 1, False)
        Tick(f, 2, True)
        Click(f, "cmdSave")
        Assert.Equal({"000100", "000300"}, Assigned("RKVID", "KOSTENID = '00100'"))
        ' Every saved row carries the creating user's id, 1 for anna, and today's date.
        Assert.Equal({"1"}, Assigned("distinct CRUID", "KOSTENID = '00100'"))
        Assert.Equal(Today, CDate(Scalar(ds, "select max(CRDAT) from T_KOSTEN_LIEGENSCHAFT")).Date)
        Assert.Equal({"Speichern erfolgreich"}, p.Texts)
        ' After unticking all, the save deletes every assignment of 00100, and the message count
        ' shows it added no second message.
        Menu(f, "cmsKeine")
        Click(f, "cmdSave")
        Assert.Empty(Assigned("RKVID", "KOSTENID = '00100'"))
        Assert.Equal(1, p.Texts.Count)
    End Sub

    <Fact>
    Public Sub LiegenschaftModeTicksItsCostCentresAndSaves()
        Dim f = Open("00100")
        Find(Of RadioButton)(f, "radLiegenschaft").Checked = True
        Dim combo = Find(Of ComboBox)(f, "cmbKostenstellen")
        ' The drop-down lists each Liegenschaft as name and id, sorted by that text.
        Assert.Equal({"Bad (000300)", "Rathaus (000100)", "Schule (000200)"}, combo.Items.Cast(Of DataRowView).Select(Function(r) CStr(r("WirtMitLiegID"))))
        combo.SelectedValue = "000200"
        ' In this mode the grid lists all four cost centres, with those assigned to the chosen
        ' Liegenschaft ticked.
        Assert.Equal(4, Grid(f).Rows.Count)
        Assert.Equal({"00100"}, Ticked(f, "colKostenID"))
        Tick(f, 1, True)
        Click(f, "cmdSave")
        Assert.Equal({"00100", "00200"}, Assigned("KOSTENID", "RKVID = '000200'"))
        ' Saving for Schule leaves 00100's assignment to Rathaus as it was.
        Assert.Equal({"000100"}, Assigned("RKVID", "KOSTENID = '00100' and RKVID <> '000200'"))
    End Sub

    <Fact>
    Public Sub YesOnSwitchingModeSavesTheLoadedEntryNoDropsTheTicks()
        Dim f = Open("00200")
        ' Bad is ticked for 00200 and not saved; Yes on the mode switch saves it first.
        Tick(f, 2, True)
        p.Answer(DialogResult.Yes)
        Find(Of RadioButton)(f, "radLiegenschaft").Checked = True
        Assert.Equal({"000300"}, Assigned("RKVID", "KOSTENID = '00200'"))
        ' After the switch the drop-down shows the Liegenschaft just assigned, so the grid ticks
        ' 00200 for it.
        Assert.Equal("000300", Find(Of ComboBox)(f, "cmbKostenstellen").SelectedValue)
        Assert.Equal({"00200"}, Ticked(f, "colKostenID"))
        Tick(f, 0, True)
        p.Answer(DialogResult.Yes)
        Find(Of RadioButton)(f, "radKostenstelle").Checked = True
        Assert.Equal({"00100", "00200"}, Assigned("KOSTENID", "RKVID = '000300'"))
        ' Yes on switching back saves 00100 for Bad, which gives 00100 all three Liegenschaften.
        Assert.Equal({"000100", "000200", "000300"}, Assigned("RKVID", "KOSTENID = '00100'"))
        Tick(f, 0, False)
        ' No on the switch drops the untick, so 00100 keeps its three.
        p.Answer(DialogResult.No)
        Find(Of RadioButton)(f, "radLiegenschaft").Checked = True
        Assert.Equal({"000100", "000200", "000300"}, Assigned("RKVID", "KOSTENID = '00100'"))
        ' Three switch prompts and two success messages make five texts.
        Assert.Equal(5, p.Texts.Count)
        Assert.Equal({"Speichern erfolgreich"}, p.Texts.Where(Function(t) Not t.StartsWith("Änderungen wurden noch nicht gespeichert.")).Distinct())
    End Sub

    <Fact>
    Public Sub MenuTicksAllNoneSelectedAndUnticksSelected()
        Dim f = Open("00100")
        Menu(f, "cmsAlle")
        Assert.Equal(3, Ticked(f, "colLiegID").Length)
        Menu(f, "cmsKeine")
        Assert.Empty(Ticked(f, "colLiegID"))
        Grid(f).ClearSelection()
        ' The selection covers only Bad, so ticking the selection ticks only Bad and unticking the
        ' selection clears it again.
        Grid(f).Rows(2).Selected = True
        Menu(f, "cmnuSelAuswahl")
        Assert.Equal({"000300"}, Ticked(f, "colLiegID"))
        Menu(f, "cmnuUnselect")
        Assert.Empty(Ticked(f, "colLiegID"))
    End Sub

    <Fact>
    Public Sub UnsavedTicksAskBeforeSwitchingAndClosing()
        Dim f = Open("00100")
        Tick(f, 2, True)
        ' Yes on changing the cost centre saves Bad for 00100 before 00200 loads, and 00200 has no
        ' ticks yet.
        p.Answer(DialogResult.Yes)
        Find(Of ComboBox)(f, "cmbKostenstellen").SelectedValue = "00200"
        Assert.Equal({"000100", "000200", "000300"}, Assigned("RKVID", "KOSTENID = '00100'"))
        Assert.Empty(Ticked(f, "colLiegID"))
        Tick(f, 0, True)
        ' No on closing drops the tick for 00200; the third text is the close prompt.
        p.Answer(DialogResult.No)
        Click(f, "cmdClose")
        Assert.Empty(Assigned("RKVID", "KOSTENID = '00200'"))
        Assert.Equal(3, p.Texts.Count)
        Assert.StartsWith("Daten wurden noch nicht gespeichert.", p.Texts(2))
    End Sub
End Class
