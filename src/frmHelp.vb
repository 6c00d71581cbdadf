''' <summary>
''' Help window class, which declares no members of its own here.
''' </summary>
Public Class frmHelp

End Class
