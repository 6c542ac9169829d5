Imports GarlaRen

''' <summary>The host opens the plug-in's dialogs by name.</summary>
Public Class StartTests
    Inherits DataTest

    <Fact>
    Public Sub EachDialogNameOpensItsDialogAndNoOtherName()
        Dim plugin As New KostenstelleMgmt With {.DataSource = ds}
        ' Only the first two names open a dialog; the default action closes each without a save,
        ' so no name asks the host to reload and the unknown name opens nothing.
        For Each name In {"KostenstellenVerwaltung", "KostenstellenImportExport", "Unbekannt"}
            Dim e As New RkvDesktopBridge.ModuleDialogEventArgs(name)
            plugin.OnShowModuleDialog(Me, e)
            Assert.False(e.ShouldReload)
        Next
        Assert.Equal({"FKostenEdit", "FImportExport"}, p.Dialogs)
        Assert.Empty(p.Texts)
    End Sub
End Class
