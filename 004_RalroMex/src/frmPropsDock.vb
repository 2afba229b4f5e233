''' <summary>
''' Form class whose body declares no members or behaviour.
''' </summary>
Public Class frmPropsDock

End Class
