''' <summary>
''' A confirmation dialog whose only result is blnOK. Loading resets it to False, OK sets it to
''' True, and Cancel sets it to False. Closing the form any other way leaves it False.
''' </summary>
Public Class frmWhichLociHaveNull
    Public blnOK As Boolean

    Private Sub frmWhichLociHaveNulls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnOK = False
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        blnOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        blnOK = False
        Me.Close()
    End Sub
End Class
