''' <summary>
''' A plain window whose BackgroundImage receives the last shrunken image that DoBlur made.
''' </summary>
Public Class Debugform
    Inherits System.Windows.Forms.Form
End Class
