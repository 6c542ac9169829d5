' Shared data-access routines for cost centres in T_KOSTEN and their links to properties in
' T_KOSTEN_LIEGENSCHAFT, all run through the TORTERIODataSource the caller passes in. Reads go
' through RunQuery and return a DataTable or a single DataRow. Writes go through
' InsertUpateManager or ExcecuteNonQuery. Every method catches its own exceptions, reports them
' with LogHandler.ShowError and returns Nothing or False, so callers must check the result rather
' than expect an exception. Removing a single cost centre only ends its validity, while the bulk
' delete and the link deletes remove rows.
Imports System.Runtime.CompilerServices
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports System.Xml
Imports System.Xml.XPath
Imports TORTERIO.BLL

Public Class DBLayer

    '----------------------------------------------------------------------
    'Abfrage für die Kosten
    Public Shared Function GetAlleKostenstellen(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim strSQL As String
            ' The correlated subquery with FOR XML PATH('') joins the Wirtschaftskoerper of every
            ' linked property into one string column, each followed by a comma. For example, links
            ' to properties A and B give "A,B,", and a cost centre with no links gets NULL.
            strSQL = "select *,(select Wirtschaftskoerper + ',' as  [text()] from T_KOSTEN_LIEGENSCHAFT kolieg left join T_LIEGENSCHAFT lieg on lieg.LIEGID =  rkvid where kolieg.KostenID = T_KOSTEN.id FOR XML path('')) as wirtschaftskoerper" & vbCrLf
            ' Rows come back ordered by id, with the aggregated wirtschaftskoerper column added
            ' after all T_KOSTEN columns.
            strSQL = strSQL & "From t_kosten Order By id"
            Return ds.RunQuery(strSQL)
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Laden der Kostenstellen", ex)
            Return Nothing
        End Try
    End Function
    '----------------------------------------------------------------------
    Public Shared Function GetAlleKostenstellen(ByVal ds As TORTERIODataSource, ByVal GueltigBis As Date) As DataTable
        Try
            Dim strSQL As String
            strSQL = "Select *,(Select Wirtschaftskoerper + ',' as  [text()] from T_KOSTEN_LIEGENSCHAFT kolieg left join T_LIEGENSCHAFT lieg on lieg.LIEGID =  rkvid where kolieg.KostenID = T_KOSTEN.id FOR XML path('')) as wirtschaftskoerper " & vbCrLf
            strSQL = strSQL & "From t_kosten Where gültigbis >= @gueltbis order by id"

            Dim Parameters(0) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@gueltbis", GueltigBis)
            GetAlleKostenstellen = ds.RunQuery(strSQL, Parameters)
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Laden der Kostenstellen", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Keeps only cost centres whose validity covers the whole span from abDate to bisDate. For
    ''' example, a row valid from day 1 to day 365 is returned for abDate day 60 and bisDate day
    ''' 180, but not for bisDate day 400. This query has no wirtschaftskoerper column.
    ''' </summary>
    Public Shared Function GetAlleKostenstellenByDatum(ByVal ds As TORTERIODataSource, ByVal abDate As Date, ByVal bisDate As Date) As DataTable
        Try
            Dim strSQL As String
            strSQL = "select * from t_kosten where gültigab <= @abdate " & vbCrLf
            strSQL &= "and gültigbis >= @bisdate order by id"

            Dim Parameters(1) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@abdate", abDate)
            Parameters(1) = ds.GetNewParameter("@bisdate", bisDate)
            GetAlleKostenstellenByDatum = ds.RunQuery(strSQL, Parameters)
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Laden der Kostenstellen", ex)
            Return Nothing
        End Try
    End Function
    '----------------------------------------------------------------------
    Public Shared Function InsertKostenstelleByID(ByVal ds As TORTERIODataSource, ByVal KostenstellenId As String) As Boolean
        Try
            Dim strSQL As String
            ' Existence check before inserting. A Nothing id is looked up as an empty string.
            strSQL = "select id from t_kosten where id=@id"
            Dim Parameters(0) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@id", If(KostenstellenId, String.Empty))
            Dim dt As DataTable = ds.RunQuery(strSQL, Parameters)
            ' Zero rows means no cost centre has this id, so a row holding only the id is
            ' inserted. Returns True only in this case.
            If dt.Rows.Count = 0 Then
                Dim mng As InsertUpateManager = New InsertUpateManager(ds, "T_Kosten")
                mng.AddDataParameter("id", KostenstellenId)
                mng.PerformInsert()
                Return True
            Else
                ' A duplicate id is reported to the user and yields False without writing
                ' anything.
                MsgBox("KostenID bereits vorhanden", MsgBoxStyle.Information)
                Return False
            End If


        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Einfügen der Kostenstelle", ex)
            Return False
        End Try
    End Function

    '----------------------------------------------------------------------
    Public Shared Function InsertUpdateKostenstelle(ByVal ds As TORTERIODataSource, ByVal dr As DataRow, ByVal Ins As Boolean, ByVal FromImport As Boolean, ByVal AnzahlStellen As Integer) As Boolean
        Try
            ' Kept as Object so the value goes to the parameter and the manager unchanged. If()
            ' only replaces Nothing, so a DBNull id is passed through as DBNull.
            Dim kostenId As Object = dr("ID")
            Dim strSQL As String
            ' The lookup runs in both modes, but only the insert branch reads its result.
            strSQL = "select * from t_kosten where id =@id"
            Dim Parameters(0) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@id", If(kostenId, CObj(String.Empty)))
            Dim dt As DataTable = ds.RunQuery(strSQL, Parameters)

            Dim mng As InsertUpateManager = New InsertUpateManager(ds, "T_Kosten")
            ' ToString turns DBNull fields into empty strings, so text columns are written as ""
            ' rather than NULL.
            mng.AddDataParameter("ugroup", dr("ugroup").ToString())
            mng.AddDataParameter("ogroup", dr("ogroup").ToString())
            mng.AddDataParameter("name", dr("name").ToString())
            mng.AddDataParameter("verwantwortliche", dr("verwantwortliche").ToString())
            mng.AddDataParameter("beschreibung", dr("beschreibung").ToString())
            mng.AddDataParameter("bereich", dr("bereich").ToString())
            ' A date is passed only when it is not DBNull and IsDate accepts it. Otherwise the
            ' column is not given to the manager at all.
            If Not IsDBNull(dr("gültigAb")) Then
                If IsDate(dr("gültigAb")) Then mng.AddDataParameter("gültigAb", dr("gültigAb"))
            End If
            If Not IsDBNull(dr("gültigBis")) Then
                If IsDate(dr("gültigBis")) Then mng.AddDataParameter("gültigBis", dr("gültigBis"))
            End If

            ' Ins chooses the mode. All data columns are collected before this branch, so insert
            ' and update write the same set of fields.
            If Ins = True Then
                If dt.Rows.Count > 0 Then
                    MsgBox("Kein hinzufügen möglich. Die KostenstellenID ist bereits vorhanden.", MsgBoxStyle.Information)
                    Return False
                Else
                    ' On insert the id becomes a data column. A duplicate was already rejected
                    ' above with a message and False.
                    mng.AddDataParameter("id", kostenId)
                    mng.PerformInsert()
                End If
            Else
                ' On update the id is only the WHERE key, so the id itself is never changed by
                ' this path.
                mng.AddWhereParameter("id", kostenId)
                mng.PerformUpdate()
            End If
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Insert/Update der Kostenstelle" & ex.Message, ex)
            Return False
        End Try
    End Function
    '-----------------------------------------------------------------------
    Public Shared Function DeleteKostenstelleByID(ByVal ds As TORTERIODataSource, ByVal KostenstellenID As String) As Boolean
        Try
            Dim strSQL As String = ""
            ' Instead of removing the row, gültigbis is set to the server's current date and time,
            ' so queries that filter on gültigbis >= a later date stop returning it. Single quotes
            ' in the id are doubled so the value stays one SQL string literal. Links in
            ' T_KOSTEN_LIEGENSCHAFT are left in place.
            strSQL = "Update t_kosten set gültigbis=getdate() where id='" & Replace(KostenstellenID, "'", "''") & "'"
            ds.ExcecuteNonQuery(strSQL)
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Update der Kostenstelle", ex)
            Return False
        End Try

    End Function
    '------------------------------------------------------------------------
    Public Shared Function DeleteKostenstelleAlle(ByVal ds As TORTERIODataSource) As Boolean
        Try
            Dim strSQL As String = ""
            ' Without a WHERE clause this removes every cost centre row. Links in
            ' T_KOSTEN_LIEGENSCHAFT are not touched.
            strSQL = "delete t_kosten  "
            ds.ExcecuteNonQuery(strSQL)
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Update der Kostenstelle", ex)
            Return False
        End Try

    End Function

    Public Shared Function InsertKostenstelleImport(ByVal ds As TORTERIODataSource, ByVal dr As DataRow) As Boolean
        Try

            ' Unlike the other insert paths there is no duplicate check here. A duplicate id
            ' reaches PerformInsert, and any exception from it ends in the catch block with False.
            Dim mng As InsertUpateManager = New InsertUpateManager(ds, "T_KOSTEN")
            mng.AddDataParameter("ID", dr("id").ToString())
            mng.AddDataParameter("Ugroup", dr("ugroup").ToString())
            mng.AddDataParameter("Ogroup", dr("Ogroup").ToString())
            mng.AddDataParameter("Name", dr("Name").ToString())
            mng.AddDataParameter("Verwantwortliche", dr("Verwantwortliche").ToString())
            mng.AddDataParameter("Beschreibung", dr("Beschreibung").ToString())
            mng.AddDataParameter("Bereich", dr("Bereich").ToString())
            ' Dates are passed as they are, DBNull included, without the IsDate check used in
            ' InsertUpdateKostenstelle. DataRow lookups by name fall back to a case-insensitive
            ' match, so "gültigAB" finds a "gültigAb" column.
            mng.AddDataParameter("gültigAb", dr("gültigAB"))
            mng.AddDataParameter("gültigBis", dr("gültigBIS"))


            mng.PerformInsert()
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Einfügen der Kostenstelle", ex)
            Return False
        End Try
    End Function

    '----------------------------------------------------------------------
    Public Shared Function DeleteKostenstelleLiegenschaftszuweisung(ByVal ds As TORTERIODataSource, ByVal KostenID As String) As Boolean
        Try
            Dim strSQL As String = ""
            ' Removes every property link of one cost centre. The quote doubling keeps the id
            ' inside the literal.
            strSQL = "delete   T_KOSTEN_LIEGENSCHAFT  where kostenid='" & Replace(KostenID, "'", "''") & "' "
            ds.ExcecuteNonQuery(strSQL)
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Löschen der Kostenstellezuweisung(Liegenschaft)", ex)
            Return False
        End Try

    End Function

    '----------------------------------------------------------------------
    Public Shared Function DeleteLiegenschaftKostenstellezuweisung(ByVal ds As TORTERIODataSource, ByVal rkvid As String) As Boolean
        Try
            Dim strSQL As String = ""
            ' Removes every cost centre link of one property, keyed by rkvid.
            strSQL = "delete   T_KOSTEN_LIEGENSCHAFT  where rkvid='" & Replace(rkvid, "'", "''") & "' "
            ds.ExcecuteNonQuery(strSQL)
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Löschen der Liegenschaftszuweisung", ex)
            Return False
        End Try

    End Function

    '----------------------------------------------------------------------
    Public Shared Function InsertKostenstelleLiegenschaftszuweisung(ByVal ds As TORTERIODataSource, ByVal KostenID As String, ByVal RKVID As String, ByVal HID As String) As Boolean
        Try
            Dim mng As InsertUpateManager = New InsertUpateManager(ds, "T_KOSTEN_LIEGENSCHAFT")
            mng.AddDataParameter("kostenid", KostenID)
            ' VB compares a Nothing string as equal to String.Empty, so both Nothing and "" leave
            ' the rkvid and hid columns out of the insert.
            If RKVID <> String.Empty Then mng.AddDataParameter("rkvid", RKVID)
            If HID <> String.Empty Then mng.AddDataParameter("hid", HID)
            ' Each link records the current user's ID and the local creation time.
            mng.AddDataParameter("cruid", DRARALIOSecurityProvider.CurrentUser.ID)
            mng.AddDataParameter("CRDAT", DateAndTime.Now)
            mng.PerformInsert()
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Einfügen der Kostenstellezuweisung(Liegenschaft)", ex)
            Return False
        End Try
    End Function

    '----------------------------------------------------------------------
    Public Shared Function GetLiegenschaftenToKostenstellen(ByVal ds As TORTERIODataSource, ByVal Kostenstelle As String) As DataTable
        Try
            Dim strSQL As String
            strSQL = "select lieg.Wirtschaftskoerper,lieg.LIEGID,kolieg.KostenID," & vbCrLf
            strSQL = strSQL & "case when kostenid is null" & vbCrLf
            strSQL = strSQL & "then 0 else 1 end as anzeige" & vbCrLf
            strSQL = strSQL & " from t_liegenschaft lieg" & vbCrLf
            strSQL = strSQL & "left join T_KOSTEN_LIEGENSCHAFT kolieg on lieg.LIEGID = kolieg.RKVID" & vbCrLf
            ' If the same property is linked twice to this cost centre, it appears twice.
            strSQL = strSQL & "and kostenid=@kostenid" & vbCrLf

            Dim Parameters(0) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@kostenid", If(Kostenstelle, String.Empty))
            Return ds.RunQuery(strSQL, Parameters)
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Laden der Kostenstellen", ex)
            Return Nothing
        End Try
    End Function

    '----------------------------------------------------------------------
    Public Shared Function GetKostenstellenToLiegenschaft(ByVal ds As TORTERIODataSource, ByVal rkvid As String) As DataTable
        Try
            Dim strSql As String
            strSql = "select id,OGROUP,UGROUP,NAME ," & vbCrLf
            strSql = strSql & "case when RKVID is null " & vbCrLf
            strSql = strSql & vbTab & "then 0 else 1 end as anzeige " & vbCrLf
            strSql = strSql & "from T_KOSTEN kost" & vbCrLf
            strSql = strSql & "left join T_KOSTEN_LIEGENSCHAFT kolieg on kost.id = kolieg.KostenID" & vbCrLf
            ' The RKVID condition is part of the join, so it does not remove cost centres that
            ' have no link to this property.
            strSql = strSql & "and kolieg.RKVID=@rkvid" & vbCrLf

            Dim Parameters(0) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@rkvid", If(rkvid, String.Empty))
            Return ds.RunQuery(strSql, Parameters)
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Laden der Kostenstellen", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the first QRR_RAUM row for the RKV_ID. It returns Nothing both when no row matches
    ''' and after an error, so a caller cannot tell the two cases apart from the result.
    ''' </summary>
    Public Shared Function GetRoomDataByRKVID(ByVal ds As TORTERIODataSource, ByVal rkvid As String) As DataRow

        Try
            Dim strSQL As String = "select * from QRR_RAUM where RKV_ID = @rkvid"
            Dim Parameters(0) As Data.Common.DbParameter
            Parameters(0) = ds.GetNewParameter("@rkvid", If(rkvid, String.Empty))
            Dim Tb As DataTable = ds.RunQuery(strSQL, Parameters)
            If Tb.Rows.Count > 0 Then
                Return Tb.Rows(0)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(DBLayer), "Fehler beim Laden der Raumdaten in den Kostenstellen", ex)
            Return Nothing
        End Try

    End Function


End Class
