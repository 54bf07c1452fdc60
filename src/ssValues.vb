''' <summary>
''' These are pixel widths. Large, Medium and Small equal the matching sseMasterWorkFormSize values.
''' </summary>
Public Enum sseMasterDiarySize
    'The width in pixels for a standard form's default size
    dysLarge = 1000
    dysMedium = 840
    dysSmall = 710

End Enum

Public Enum sseMasterWorkFormSize
    'The width in pixels for a standard form's default size
    'For forms without image lists but need to upsize these to be
    ' larger versions cf: larger screens... and basic for PC...

    'Width
    wfsLarge = 1000
    wfsMedium = 840
    wfsSmall = 710

    wfsFenbeNix = 972
    wfsFenbeNixWide = 1040
    wfsFenbeNixWider = 1180
    wfsFenbeNixVeryWide = 1260

    wfsFenbeNixWideAndTall = 1024

End Enum
