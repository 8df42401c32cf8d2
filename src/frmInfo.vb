''' <summary>
''' About dialog: loading the form shows the assembly version, each link label opens its own text
''' through the shell after a scheme prefix is added, and OK closes the form.
''' </summary>
Public Class frmInfo

    ''' <summary>
    ''' The label texts carry no scheme, so these prefixes make them web and mail addresses the
    ''' shell can open.
    ''' </summary>
    Private Const mcHttp As String = "http://"
    Private Const mcMailto As String = "mailto:"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub llbHomepage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbHomepage.LinkClicked
        LinkClicked(mcHttp & llbHomepage.Text)
    End Sub

    Private Sub LinkClicked(ByVal Link As String)
        Try
            ' Failures, such as no registered handler for the scheme, appear as an error box
            ' instead of propagating out of the click handler.
            System.Diagnostics.Process.Start(Link)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serienbrief_PDF", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub llbEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbEmail.LinkClicked
        LinkClicked(mcMailto & llbEmail.Text)
    End Sub

    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = "Serienbrief_PDF Vers. " & My.Application.Info.Version.ToString
    End Sub

End Class
