' Stand-in for the Office core library's ribbon sizes (Microsoft.Office.Core), which can't be had here.
Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace
