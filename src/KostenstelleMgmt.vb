Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.Common
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.BLL.Reporting
Imports TORTERIO.PlugInLib
Imports TORTERIO.PlugInLib.PlugInManager
Imports TORTERIO.BLL.Report
Imports TORTERIO.BLL.Report.Excel
Imports WebPlugInLib


<PlugInInfo("Kostenstellenmanagement_Web", True, "Kostenstellenmanagement_Web.", False, "", True),
 SecurityInfo(True, New String() {"Kostenstellen"})>
Public Class KostenstelleMgmt
    Inherits AbstractWebPlugInUC

    ''' <summary>
    ''' This holds the report window created last; each call of Reports_Click overwrites it.
    ''' </summary>
    Private m_tRepForm As FReports

    Dim m_Versanzeige As String = ""

    ''' <summary>
    ''' The version text of each open report window, keyed by FReports.ID.
    ''' </summary>
    Private m_Versanzeigen As New Dictionary(Of Guid, String)

    ''' <summary>
    ''' All open report windows, keyed by FReports.ID. Arrange, minimize and restore act on these
    ''' entries.
    ''' </summary>
    Private m_ReportWindows As New Dictionary(Of Guid, FReports)

    Sub New()
        MyBase.New("kostenstellen")
        AddHandler ObjectKeyProvider.PlanClosed, AddressOf CloseAllReportWindows
        AddHandler ObjectKeyProvider.SelectionChanged, AddressOf UpdateReportWindows
    End Sub

    Public Overrides Sub OnShowModuleDialog(sender As Object, e As RkvDesktopBridge.ModuleDialogEventArgs)
        Try
            If e.DialogName = "KostenstellenVerwaltung" Then
                Dim tFrmEdit = New FKostenEdit(m_ds)

                tFrmEdit.StartPosition = FormStartPosition.CenterParent
                tFrmEdit.Icon = Icon.FromHandle(My.Resources.Kostenstellenmanagement.GetHicon)

                ' The desktop reloads only when the edit dialog ends with OK. The import/export
                ' dialog never requests a reload.
                e.ShouldReload = tFrmEdit.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK
                tFrmEdit.Dispose()
            ElseIf e.DialogName = "KostenstellenImportExport" Then
                Dim tFrmIE = New FImportExport(m_ds)
                tFrmIE.StartPosition = FormStartPosition.CenterParent
                tFrmIE.ShowDialog(Me)
                tFrmIE.Dispose()
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(KostMan),
                          "Fehler beim Öffnen " & vbNewLine & ex.Message, ex)

        End Try
    End Sub

    Public Overrides Sub Reports_Click(sender As Object, e As RkvDesktopBridge.ShowReportEventArgs)

        Try
            Dim tObjList As String() = ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn.Split(",")

            Dim tSelectedRKV = ObjectKeyProvider.GetRKVIds_FromCurrentSel_SQLIn("NETTOFLAECHE")

            Dim tSelVers = e.VersionID

            Dim tReportsPath = TORTERIO.PlugInLib.PlugInManager.ReportsPath

            m_tRepForm = New FReports(tReportsPath,
                                      "KOSTEN",
                                      tObjList, m_ds.Connection,
                                      tSelectedRKV, DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.None, EnumReportAusgabe.SamePage)

            AddHandler m_tRepForm.FormClosing, AddressOf ReportFormClosing
            AddHandler m_tRepForm.ArrangeReportWindows, AddressOf ArrangeReportWindows
            AddHandler m_tRepForm.MinimizeReportWindows, AddressOf MinimizeWindows
            AddHandler m_tRepForm.RestoreReportWindows, AddressOf RestoreWindows
            AddHandler m_tRepForm.UpdateReportDataSetEvent, AddressOf UpdateReportDataset
            AddHandler m_tRepForm.ReportNameChangedEvent, AddressOf SetVersParameter

            Dim Vers As Object = SessionService.Get("GVERS", 9999)

            ' A session value of DBNull or Nothing falls back to 9999. That value is what the
            ' warning below treats as "no Grobbelegungsversion".
            If IsDBNull(Vers) OrElse Vers Is Nothing Then
                Vers = 9999
            End If

            'add Warning MessageBox if no Grobbelegungsversion is present
            If PropertyService.Get("RKVView.Kostmanagement.ShowReportWarnings", defaultValue:=False) AndAlso Vers = 9999 Then

                MsgBox("Achtung es wurde keine Grobbelegungsversion eingestellt, oder Sie haben nicht die nötigen Rechte!" & vbCrLf & "Eventuell werden einige Berichte nicht richtig dargestellt!", vbExclamation, "Berichte...")

            End If

            ' The first six characters of the first floor id are passed on. An empty selection
            ' splits to a single "", so Substring throws here and the catch shows the "no data"
            ' message.
            Dim tDWVersion As String = FMVersionLayer.GetRelatedVersionsOrActual(m_ds, tSelVers, 1, tObjList(0).Substring(0, 6))

            Dim tShVersion As String = FMVersionLayer.GetRelatedVersionsOrActual(m_ds, tSelVers, 2, tObjList(0).Substring(0, 6))
            'add to make "VersAnzeige" work
            m_tRepForm.SQLParameters.Add("@ogroup", If(DRARALIOSecurityProvider.CurrentUser.Organisation, ""))
            m_tRepForm.SQLParameters.Add("@gversid", tDWVersion)
            m_tRepForm.SQLParameters.Add("@dversid", tShVersion)
            m_tRepForm.SQLParameters.Add("@kversid", tSelVers)
            m_tRepForm.SQLParameters.Add("@gvers", Vers)

            m_Versanzeige = " Vernr.: " & FMVersionLayer.GetVersionsVersionID(m_ds, tSelVers)

            ' This drops a trailing ", " from the version text, e.g. " Vernr.: 12, " becomes "
            ' Vernr.: 12". The prefix guarantees at least two characters.
            If m_Versanzeige.Substring(m_Versanzeige.Length - 2, 2) = ", " Then m_Versanzeige = m_Versanzeige.Substring(0, m_Versanzeige.Length - 2)
            m_Versanzeigen(m_tRepForm.ID) = m_Versanzeige

            m_ReportWindows.Add(m_tRepForm.ID, m_tRepForm)

            m_tRepForm.StartPosition = FormStartPosition.CenterScreen

            m_tRepForm.Show()

        Catch ex As Exception
            ' A window created before the failure was never shown or registered.
            If m_tRepForm IsNot Nothing AndAlso Not m_ReportWindows.ContainsKey(m_tRepForm.ID) Then m_tRepForm.Dispose()
            MsgBox("Keine Liegenschafts oder Objektdaten in Plan gefunden!" & vbNewLine & ex.Message, MsgBoxStyle.Information, "")
        End Try

    End Sub

    ''' <summary>
    ''' Beim Schließen des Berichtfensters dieses aus der Liste entfernen.
    ''' </summary>
    Private Sub ReportFormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        Try
            Dim tForm = DirectCast(sender, FReports)

            Dim tID = tForm.ID

            ' CloseAllReportWindows marks each window "IGNORE" before closing it, so this handler
            ' leaves the dictionary alone while that loop is still enumerating it; removing an
            ' entry there would throw.
            If m_ReportWindows.ContainsKey(tID) AndAlso tForm.Tag <> "IGNORE" Then
                m_ReportWindows.Remove(tID)
                m_Versanzeigen.Remove(tID)
            End If

        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Event zum angepasst der Daten, der mit Dataset nicht Direkt möglich ist. Daten die schon bezogen worden sind, und noch gemacht werden müssen.
    ''' </summary>
    Private Sub UpdateReportDataset(sender As Object, e As UpdateReportDataSetEventArgs)
        Try
            If e.ReportName = "Kostenstellenbericht Gruppiert Detailiert mit Personen" Then

                '] die Daten sollten ja schon da sein, nur das Ident angepasst werden muss
                e.UpdatedData = e.Data.Copy

                Dim tAlreadyDone As New List(Of String)

                Dim tMitarbeiter As New Dictionary(Of String, String)

                For Each dr As DataRow In e.UpdatedData.Rows

                    ' Idents are grouped by the key rkv_id & "-" & kosten_id and joined with
                    ' commas in row order. For example, rows (R1,K1,"A") and (R1,K1,"B") give
                    ' "R1-K1" -> "A,B".
                    If tMitarbeiter.ContainsKey(dr("rkv_id") & "-" & dr("kosten_id")) Then

                        Dim tCurrentIdents = tMitarbeiter(dr("rkv_id") & "-" & dr("kosten_id"))
                        ' A dictionary entry cannot be updated through Add, so the old value is
                        ' removed and the key is added again with the extended list.
                        tMitarbeiter.Remove(dr("rkv_id") & "-" & dr("kosten_id"))
                        tMitarbeiter.Add(dr("rkv_id") & "-" & dr("kosten_id"), tCurrentIdents & "," & dr("ident"))

                    Else
                        tMitarbeiter.Add(dr("rkv_id") & "-" & dr("kosten_id"), dr("ident").ToString)

                    End If

                Next

                ' Clone copies only the schema. tBearbeitet starts empty with the same columns as
                ' e.Data.
                Dim tBearbeitet As DataTable = e.Data.Clone

                'Bearbeitete Rows neu zusammensetzen. 
                For Each tOrig As DataRow In e.UpdatedData.Rows


                    ' Only the first row of each key is kept. Its other columns stand for the
                    ' whole group, and later rows with the same key are dropped.
                    If Not tAlreadyDone.Contains(tOrig("rkv_id") & "-" & tOrig("kosten_id")) Then


                        ' The joined ident list is written into the row of e.UpdatedData, which is
                        ' a copy, so e.Data is left unchanged. ImportRow then copies that row into
                        ' tBearbeitet.
                        tOrig("ident") = tMitarbeiter(tOrig("rkv_ID") & "-" & tOrig("kosten_id"))

                        tBearbeitet.ImportRow(tOrig)

                        tAlreadyDone.Add(tOrig("rkv_id") & "-" & tOrig("kosten_id"))

                    End If
                Next

                e.UpdatedData = tBearbeitet

            ElseIf e.ReportType = UpdateReportDataSetEventArgs.ReportTypes.Excel Then
                'create Excel Universe
                Using Universe As DataSet = KostMan.GetKostenUniverse(m_ds)
                    If Universe IsNot Nothing Then
                        Dim excelconfig As New ExcelReportConfig(e.ReportName, e.ReportPath)
                        Universe.AcceptChanges()
                        WriteExcel(m_ds, Universe, excelconfig, False)
                        ' The user is only offered to open the report when WriteExcel actually
                        ' left a file at the output path.
                        If IO.File.Exists(excelconfig.OutPutPath) Then
                            If MsgBox("Möchten Sie den Bericht öffnen?", vbQuestion + vbYesNo, "Bericht...") = vbYes Then
                                Process.Start(excelconfig.OutPutPath)
                            End If
                        End If
                    End If
                End Using
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(KostMan), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' alle offenen Berichts-Fenster schließen,
    ''' sie müssen über den Eigentümer-Lebenszyklus (parent / child)
    ''' durch den User-Schirm geschlossen werden
    ''' </summary>
    ''' <remarks>Fehler in diesem Zusammenhang müssen unterdrückt werden</remarks>
    Private Sub CloseAllReportWindows()
        Try
            For Each tRepWindow As FReports In m_ReportWindows.Values

                ' The tag must be set before Close, because Close raises FormClosing. The handler
                ' then skips the removal, and Clear below empties the dictionary in one step after
                ' the loop.
                tRepWindow.Tag = "IGNORE"
                tRepWindow.Close()
                tRepWindow.Dispose()

            Next
            m_ReportWindows.Clear()
            m_Versanzeigen.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' veraltete Instanzen wieder auffrischen
    ''' </summary>
    Private Sub UpdateReportWindows()

        Dim tObjList As String() = ObjectKeyProvider.GetFloorIds_FromROOMs_SQLIn.Split(",")

        Dim tSelectedRKV = ObjectKeyProvider.GetRKVIds_FromCurrentSel_SQLIn("NETTOFLAECHE")

        For Each tWindow As FReports In m_ReportWindows.Values

            tWindow.SelectedObjects = tSelectedRKV
            tWindow.ObjectList = tObjList

        Next

    End Sub

    ''' <summary>
    ''' alle bestehenden Berichtsfenster gleichmäßig nebeneinander
    ''' auf dem aktuellen Bildschirm anordnen,
    ''' der Bildschirm kann je nach Fensterposition variieren!
    ''' </summary>
    ''' <remarks>Dieses Event wird über die gleichnamige Benutzersteuerung
    ''' aufgerufen und von hier aktiviert</remarks>
    Private Sub ArrangeReportWindows(sender As Object, e As EventArgs)
        Dim tScreen = System.Windows.Forms.Screen.FromHandle(DirectCast(sender, FReports).Handle)

        Dim iWidth As Integer
        Dim iCount As Integer

        Dim tWorkArea = tScreen.WorkingArea

        '] maximale Fensterbreite (würde im Urzustand für ein Fenster reichen)
        iWidth = CInt((tWorkArea.Width / m_ReportWindows.Count))

        '] Anzahl laufender Bildschirme
        iCount = 0

        '] Jetzt laufen lassen
        For Each tCurrForm As Form In m_ReportWindows.Values

            '] evtll. maximiertes Fenster vorher "normalisieren"
            tCurrForm.WindowState = FormWindowState.Normal

            '] linke Kante ist abhängig von der laufenden Nummer
            tCurrForm.Location = New Point(tWorkArea.Left + (iWidth * iCount), tWorkArea.Top)
            '] Fensterbreite muß natürlich abhängig von der Anzahl
            '] der Fenster sein.
            '] die Fensterhöhe wird aus dem erst gefundenen Bildschirm
            '] übernommen (ist konstant und ändert sich in der Regel nicht)
            tCurrForm.Size = New Size(iWidth, tScreen.WorkingArea.Height)
            iCount += 1
        Next

    End Sub

    ''' <summary>
    ''' alle bestehenden Berichtsfenster minimieren
    ''' </summary>
    ''' <remarks>Dieses Event wird über die gleichnamige Benutzersteuerung
    ''' aufgerufen und von hier aktiviert</remarks>
    Private Sub MinimizeWindows(sender As Object, e As EventArgs)

        For Each tCurrForm As Form In m_ReportWindows.Values

            tCurrForm.WindowState = FormWindowState.Minimized

        Next

    End Sub

    ''' <summary>
    ''' alle bestehenden Berichtsfenster wieder herstellen
    ''' (aus minimiert)
    ''' KEIN Maximize!!
    ''' </summary>
    ''' <remarks>Dieses Event wird über die gleichnamige Benutzersteuerung
    ''' aufgerufen und von hier aktiviert</remarks>
    Private Sub RestoreWindows(sender As Object, e As EventArgs)

        For Each tCurrForm As Form In m_ReportWindows.Values

            ' Windows are restored to Normal, never maximized.
            tCurrForm.WindowState = FormWindowState.Normal

        Next

    End Sub

    ''' <summary>
    ''' Berichtsparameter Überarbeitung: Hier das Intervall für das Berichtsfilterdatum festlegen. 
    ''' </summary>
    Private Sub SetVersParameter(sender As Object, e As EventArgs)
        ' The parameters go to the window whose report selection raised the event, with that
        ' window's version text.
        Dim tRepForm = DirectCast(DirectCast(sender, ucReports).FindForm, FReports)
        tRepForm.ReportParameters.Clear()

        'Wird die Variable VersAnzeige nicht gebraucht so wird sie anders benannt der wert aber bleibt immer noch in der DB (die Vers werden gleichzeitig auch in den verschiedenen Tabellen gespeichert)

        If tRepForm.SelectedReport.ToString.ToLower.Contains("kostenstellenbericht ") Then
            ' The check needs "kostenstellenbericht " with a trailing space, so
            ' "kostenstellenbericht_änderungen" gets an empty VersAnzeige.
            tRepForm.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("VersAnzeige", m_Versanzeigen(tRepForm.ID)))
        Else
            tRepForm.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("VersAnzeige", ""))
        End If

        ' sender must be a ucReports. There is no Try here, so any other sender throws to the
        ' caller.
        Dim tBericht As ucReports = DirectCast(sender, ucReports)

        If tBericht.SelectedReport.ToString.ToLower = "kostenstellenbericht_änderungen" Then
            'Periode anzeigen 

            tBericht.ShowDateControls(Now.AddDays(-1), Now)
        Else
            tBericht.HideDateControls()
        End If

    End Sub

End Class
