''' <summary>
''' Declares the help form; no members or handlers are added here.
''' </summary>
Public Class Form_Help

End Class
