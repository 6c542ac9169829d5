Imports GarlaRen

''' <summary>DBLayer's Shared functions on a database made from the schema.</summary>
Public Class DBLayerTests
    Inherits DataTest

    <Fact>
    Public Sub CostCentreListJoinsItsWirtschaftskoerper()
        ' With no date, the list holds every cost centre of the schema's data in the order 00100,
        ' 00200, 00400, 12345678. Its wirtschaftskoerper column holds "Rathaus,Schule," for the
        ' first, with a comma after each name, and DBNull for the second.
        Dim dt = DBLayer.GetAlleKostenstellen(ds)
        Assert.Equal({"00100", "00200", "00400", "12345678"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        Assert.Equal("Rathaus,Schule,", dt.Rows(0)("wirtschaftskoerper"))
        Assert.True(IsDBNull(dt.Rows(1)("wirtschaftskoerper")))
    End Sub

    <Fact>
    Public Sub ValidUntilAndByDateFilters()
        ' A date filters the list. The later of these two dates leaves three cost centres and the
        ' earlier leaves all four, so one stops being valid between them.
        Assert.Equal(3, DBLayer.GetAlleKostenstellen(ds, #1/1/2020#).Rows.Count)
        Assert.Equal(4, DBLayer.GetAlleKostenstellen(ds, #12/31/2015#).Rows.Count)
        ' Only what is valid over the whole range: from on or before ab, until on or after bis.
        Assert.Equal({"00100", "00200", "12345678"}, DBLayer.GetAlleKostenstellenByDatum(ds, #6/1/2020#, #6/1/2040#).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        ' Keeping bis and moving ab a year earlier leaves only 12345678. So 00100 and 00200 begin
        ' within that year and drop out under the rule above.
        Assert.Equal("12345678", DBLayer.GetAlleKostenstellenByDatum(ds, #6/1/2019#, #6/1/2040#).Rows.Cast(Of DataRow).Single()("ID"))
    End Sub

    <Fact>
    Public Sub InsertUpdateInsertsRefusesDuplicateAndUpdates()
        ' The row comes from the list's table, so it has the ID, name, gültigAb and gültigBis
        ' columns that the calls below take.
        Dim dr = DBLayer.GetAlleKostenstellen(ds).NewRow
        dr("ID") = "00300" : dr("name") = "Neu" : dr("gültigAb") = #1/1/2026# : dr("gültigBis") = #12/31/2046#
        ' True as the third argument inserts. The same ID again returns False with a "bereits
        ' vorhanden" message rather than throwing. False as that argument updates the existing
        ' row.
        Assert.True(DBLayer.InsertUpdateKostenstelle(ds, dr, True, False, 5))
        Assert.False(DBLayer.InsertUpdateKostenstelle(ds, dr, True, False, 5))
        Assert.Contains("bereits vorhanden", p.AllText)
        dr("name") = "Umbenannt"
        Assert.True(DBLayer.InsertUpdateKostenstelle(ds, dr, False, False, 5))
        ' The row is read straight from T_KOSTEN, so the check does not pass through DBLayer's own
        ' list.
        Dim row = ds.RunQuery("select * from T_KOSTEN where ID = '00300'").Rows(0)
        Assert.Equal("Umbenannt", row("NAME"))
        Assert.Equal(#12/31/2046#, CDate(row("gültigBis")))
    End Sub

    <Fact>
    Public Sub RetireDeleteAllAndInsertByID()
        Assert.True(DBLayer.DeleteKostenstelleByID(ds, "00100"))
        ' DeleteKostenstelleByID keeps the row and ends its validity today instead of removing it.
        ' Only the date part is compared, so the time stored does not matter here.
        Assert.Equal(Today, CDate(Scalar(ds, "select gültigBis from T_KOSTEN where ID = '00100'")).Date)
        ' Asked for a moment after the call, the date-filtered list leaves 00100 out, so a retired
        ' cost centre disappears from it.
        Assert.DoesNotContain("00100", DBLayer.GetAlleKostenstellen(ds, Now.AddSeconds(1)).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))))
        Assert.True(DBLayer.DeleteKostenstelleAlle(ds))
        ' DeleteKostenstelleAlle, unlike the retire above, empties T_KOSTEN. The count is expected
        ' as a Long.
        Assert.Equal(0L, Scalar(ds, "select count(*) from T_KOSTEN"))
        ' With the table empty, an insert by ID succeeds once. A second insert of the same ID
        ' returns False with "KostenID bereits vorhanden".
        Assert.True(DBLayer.InsertKostenstelleByID(ds, "4711"))
        Assert.False(DBLayer.InsertKostenstelleByID(ds, "4711"))
        Assert.Contains("KostenID bereits vorhanden", p.AllText)
    End Sub

    <Fact>
    Public Sub AssignmentsInBothDirections()
        Dim lieg = DBLayer.GetLiegenschaftenToKostenstellen(ds, "00100")
        ' Three Liegenschaften are listed for 00100, and anzeige = 1 marks 000100 and 000200 among
        ' them.
        Assert.Equal(3, lieg.Rows.Count)
        Assert.Equal({"000100", "000200"}, lieg.Select("anzeige = 1").Select(Function(r) CStr(r("LIEGID"))).OrderBy(Function(x) x))
        ' The reverse lookup lists four cost centres for Liegenschaft 000200 and marks only 00100.
        Dim kost = DBLayer.GetKostenstellenToLiegenschaft(ds, "000200")
        Assert.Equal(4, kost.Rows.Count)
        Assert.Equal("00100", kost.Select("anzeige = 1").Single()("id"))

        ' Deleting by cost centre 00100 leaves T_KOSTEN_LIEGENSCHAFT empty, so every assignment in
        ' the schema's data belonged to 00100.
        Assert.True(DBLayer.DeleteKostenstelleLiegenschaftszuweisung(ds, "00100"))
        Assert.Equal(0L, Scalar(ds, "select count(*) from T_KOSTEN_LIEGENSCHAFT"))
        ' The empty last argument ends up as DBNull in HID, and CRUID comes back as the Long 1.
        Assert.True(DBLayer.InsertKostenstelleLiegenschaftszuweisung(ds, "00200", "000300", ""))
        Dim row = ds.RunQuery("select * from T_KOSTEN_LIEGENSCHAFT").Rows(0)
        Assert.Equal(1L, row("CRUID"))
        Assert.True(IsDBNull(row("HID")))
        ' This delete goes by Liegenschaft, the reverse of the delete by cost centre above.
        Assert.True(DBLayer.DeleteLiegenschaftKostenstellezuweisung(ds, "000300"))
        Assert.Equal(0L, Scalar(ds, "select count(*) from T_KOSTEN_LIEGENSCHAFT"))
    End Sub

    <Fact>
    Public Sub RoomDataByRKVID()
        ' GetRoomDataByRKVID returns a row whose FLAECHE is the inserted area, and Nothing for a
        ' key with no room.
        Exec(ds, "insert into QRR_RAUM values ('00010001000001R001', 12.5)")
        Assert.Equal(12.5, DBLayer.GetRoomDataByRKVID(ds, "00010001000001R001")("FLAECHE"))
        Assert.Null(DBLayer.GetRoomDataByRKVID(ds, "unbekannt"))
    End Sub

    <Fact>
    Public Sub ImportInsertsTheRowAndRefusesADuplicate()
        Dim dr = DBLayer.GetAlleKostenstellen(ds).NewRow
        dr("ID") = "00900" : dr("name") = "Import" : dr("gültigAb") = #1/1/2026# : dr("gültigBis") = #12/31/2026#
        Assert.True(DBLayer.InsertKostenstelleImport(ds, dr))
        Assert.Equal("Import", Scalar(ds, "select NAME from T_KOSTEN where ID = '00900'"))
        ' The import refuses a duplicate ID too, but with "Fehler beim Einfügen der Kostenstelle"
        ' rather than the "bereits vorhanden" of InsertUpdateKostenstelle.
        Assert.False(DBLayer.InsertKostenstelleImport(ds, dr))
        Assert.Contains("Fehler beim Einfügen der Kostenstelle", p.AllText)
    End Sub
End Class
