' Stand-in for Microsoft.Office.Core (the shared Office enums that 002_ALTAVEL's HZSYFA passes to
' Word's shape calls).
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
        msoCTrue = 1
        msoTriStateToggle = -3
        msoTriStateMixed = -2
    End Enum

    Public Enum MsoPresetTextEffect
        msoTextEffectMixed = -2
        msoTextEffect1 = 0
        msoTextEffect2 = 1
    End Enum

    Public Enum MsoZOrderCmd
        msoBringToFront = 0
        msoSendToBack = 1
        msoBringForward = 2
        msoSendBackward = 3
    End Enum

End Namespace
