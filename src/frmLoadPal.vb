''' <summary>
''' Declares the form class frmLoadPal, with no members in this part.
''' </summary>
Public Class frmLoadPal

End Class
