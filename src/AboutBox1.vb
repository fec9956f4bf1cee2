''' <summary>
''' About dialog: on load it sets the window title from cThisApp.strTitle and fills the labels from
''' the attributes of the assembly that holds AboutBox1; OK closes it.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The attributes of this program's assembly, also when another program hosts it.
        Dim info As New ApplicationServices.AssemblyInfo(GetType(AboutBox1).Assembly)
        ' Only the title comes from the program's own setting; every label below comes from the
        ' assembly attributes.
        Me.Text = "About " & cThisApp.strTitle
        Me.LabelProductName.Text = info.ProductName
        Me.LabelVersion.Text = "Version " & info.Version.ToString
        Me.LabelCopyright.Text = info.Copyright
        Me.LabelCompanyName.Text = info.CompanyName
        Me.TextBoxDescription.Text = info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
