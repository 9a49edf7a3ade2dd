' Fixed integer codes 0, 1 and 2 for the update choices.
Namespace Prj_Inventor_Tools
    Public Enum UpdateChoice As Integer
        Install = 0
        Later = 1
        Skip = 2
    End Enum
End Namespace
