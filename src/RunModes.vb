''' <summary>
''' What the main window is doing: taking item data (scanned barcodes fill the fields) or
''' counting the tags in the reader's field.
''' </summary>
Public Enum RunModes
    ManifestData
    ValidateRunning
    SingleCrate
    MultiCrate
End Enum

''' <summary>
''' How far a print run goes on by itself. At Quantity each good printer answer sends the next
''' label; SingleTagEPCFromClipboard stops the chain after a failed write.
''' </summary>
Public Enum PrintingLevel
    Quantity
    Board
    SingleTagEPCFromClipboard
    Unverified
    Verified
End Enum
