''' <summary>
''' Chooses whether a report prints, previews (modal or not) or opens for design.
''' </summary>
Public Enum PrintModes
    PrintDialog = 0
    PrintDirect = 1
    PrintPreview = 2
    PrintPreviewModal = 3
    DesignReport = 4
End Enum
