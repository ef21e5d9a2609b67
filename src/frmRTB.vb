''' <summary>
''' A form whose load handler is empty, so opening it runs none of its own code.
''' </summary>
Public Class frmRTB

    Private Sub rtbForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
