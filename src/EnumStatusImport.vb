''' <summary>
''' The report that FImportExport shows; Keiner until the first one has run.
''' </summary>
Public Enum EnumStatusImport
    Keiner
    Neu
    Vorhanden
    VorhandenUnterschiedlich
    NichtVorhanden
End Enum
