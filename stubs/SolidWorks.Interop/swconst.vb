' Stand-in for SolidWorks.Interop.swconst: SolidWorks is a CAD system that does not run here.
' The enums that RaldaTix names, with the host's values.
Namespace SolidWorks.Interop.swconst

    Public Enum swComponentSuppressionState_e
        swComponentSuppressed = 0
        swComponentLightweight = 1
        swComponentFullyResolved = 2
        swComponentResolved = 3
        swComponentFullyLightweight = 4
    End Enum

    Public Enum swDocumentTypes_e
        swDocPART = 1
        swDocASSEMBLY = 2
    End Enum

End Namespace
