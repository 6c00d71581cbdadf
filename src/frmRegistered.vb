''' <summary>
''' Dialog shown after a valid code is accepted; declares no members here.
''' </summary>
Public Class frmRegistered

End Class
