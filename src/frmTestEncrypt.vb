''' <summary>
''' On load, runs modEncryption.Main once and does nothing else.
''' </summary>
Public Class frmTestEncrypt

    Private Sub frmTestEncrypt_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        modEncryption.Main()
    End Sub
End Class
