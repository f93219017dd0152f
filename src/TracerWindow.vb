''' <summary>
''' Declares the class with no members, adding no state or behavior.
''' </summary>
Public Class TracerWindow

End Class
