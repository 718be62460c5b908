''' <summary>
''' Help > About: the program's name and version.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that btnOK_Click can bind to it with Handles; it exists before the
    ''' constructor sizes and places it.
    ''' </summary>
    Friend WithEvents btnOK As New Button

    Public Sub New()
        Text = "About " & My.Application.Info.Title
        ClientSize = New Size(300, 110)
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Dim lblAbout As New Label
        lblAbout.SetBounds(15, 15, 270, 45)
        ' Title and version come from the assembly's info, so the text follows each build without
        ' edits here.
        lblAbout.Text = My.Application.Info.Title & vbCrLf & "Version " & My.Application.Info.Version.ToString()
        Controls.Add(lblAbout)
        btnOK.Text = "OK"
        btnOK.SetBounds(110, 70, 80, 28)
        Controls.Add(btnOK)
        ' Enter presses OK, and its Click handler closes the dialog.
        AcceptButton = btnOK
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
