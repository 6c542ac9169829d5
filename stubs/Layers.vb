' Stand-ins for the host framework's data layers (TORTERIO.BLL) over the plug-in's tables:
' cost centres, Liegenschaften and the versions in T_FM_VERSION.
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL

    Public Class FMKostenLayer

        ''' <summary>The cost centres (all, or only those valid today) with ID and bezLang ("ID Name").</summary>
        Public Shared Function GetAlleKostenstellen(ByVal ds As TORTERIODataSource, ByVal nurGueltige As Boolean) As DataTable
            Dim sql = "select ID, NAME from T_KOSTEN"
            Dim params As New List(Of Data.Common.DbParameter)
            If nurGueltige Then
                sql &= " where gültigBis >= @heute"
                params.Add(ds.GetNewParameter("@heute", Now))
            End If
            Dim dt = ds.RunQuery(sql & " order by ID", params.ToArray())
            dt.Columns.Add("bezLang", GetType(String), "ID + ' ' + ISNULL(NAME, '')")
            Return dt
        End Function

        ''' <summary>Merges the rows of one room and cost centre into one, their PROZENT added.</summary>
        Public Shared Sub BereicheZusammenfassen(ByVal dt As DataTable)
            Dim seen As New Dictionary(Of String, DataRow)
            For Each row In dt.Select()
                Dim key = row("RKV_ID").ToString & "|" & row("KOSTEN_ID").ToString
                If seen.ContainsKey(key) Then
                    seen(key)("PROZENT") = CDbl(seen(key)("PROZENT")) + CDbl(row("PROZENT"))
                    dt.Rows.Remove(row)
                Else
                    seen.Add(key, row)
                End If
            Next
        End Sub
    End Class

    Public Class FMLiegenschaftsLayer

        ''' <summary>The Liegenschaften with liegid and WirtMitLiegID ("Wirtschaftskoerper (LIEGID)"), ordered by the named column.</summary>
        Public Shared Function GetAlleLiegenschaften(ByVal ds As TORTERIODataSource, ByVal orderColumn As String) As DataTable
            Dim dt = ds.RunQuery("select LIEGID as liegid, WIRTSCHAFTSKOERPER as Wirtschaftskoerper from T_LIEGENSCHAFT order by [" & orderColumn.Replace("]", "]]") & "]")
            dt.Columns.Add("WirtMitLiegID", GetType(String), "ISNULL(Wirtschaftskoerper, '') + ' (' + liegid + ')'")
            Return dt
        End Function
    End Class

    Public Class FMVersionLayer

        ''' <summary>The versions of a Bereich for a Liegenschaft (ID, VERSION, NAME).</summary>
        Public Shared Function GetVersionBestandByBerIdAndRKVId(ByVal ds As TORTERIODataSource, ByVal berId As Integer, ByVal liegId As String) As DataTable
            Return ds.RunQuery("select ID, VERSION, NAME from T_FM_VERSION where BERID = @berid and LIEGID = @liegid order by ID",
                               {ds.GetNewParameter("@berid", berId), ds.GetNewParameter("@liegid", liegId)})
        End Function

        ''' <summary>
        ''' The ids, comma separated, of the Bereich's versions of the Liegenschaft that carry the
        ''' version number of the given version; without one, the active version's id.
        ''' </summary>
        Public Shared Function GetRelatedVersionsOrActual(ByVal ds As TORTERIODataSource, ByVal versionId As Integer, ByVal berId As Integer, ByVal liegId As String) As String
            Dim params = Function() New Data.Common.DbParameter() {ds.GetNewParameter("@id", versionId), ds.GetNewParameter("@berid", berId), ds.GetNewParameter("@liegid", liegId)}
            Dim dt = ds.RunQuery("select ID from T_FM_VERSION where BERID = @berid and LIEGID = @liegid and VERSION = (select VERSION from T_FM_VERSION where ID = @id) order by ID", params())
            If dt.Rows.Count = 0 Then dt = ds.RunQuery("select ID from T_FM_VERSION where BERID = @berid and LIEGID = @liegid and AKTIV = 1 order by ID", params())
            Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(r) r("ID").ToString))
        End Function

        ''' <summary>The version number of the version, followed by ", ".</summary>
        Public Shared Function GetVersionsVersionID(ByVal ds As TORTERIODataSource, ByVal versionId As Integer) As String
            Dim dt = ds.RunQuery("select VERSION from T_FM_VERSION where ID = @id", {ds.GetNewParameter("@id", versionId)})
            Return String.Concat(dt.Rows.Cast(Of DataRow).Select(Function(r) r("VERSION").ToString & ", "))
        End Function
    End Class

End Namespace
