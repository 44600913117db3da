' Stand-in for the calling program's library CalSyncProperties, which cannot be had here:
' only the sync direction that this project reads.
Public Module Properties

    Public Enum csyncDirection
        csyncDirectionL2R = 1
        csyncDirectionR2L = 2
        csyncDirectionBoth = 3
    End Enum

    ' Reachable unqualified through Imports CalSyncProperties.Properties.
    Public Const csyncDirectionL2R As csyncDirection = csyncDirection.csyncDirectionL2R
    Public Const csyncDirectionR2L As csyncDirection = csyncDirection.csyncDirectionR2L
    Public Const csyncDirectionBoth As csyncDirection = csyncDirection.csyncDirectionBoth

End Module
