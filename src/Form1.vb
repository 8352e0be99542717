Public Class Form1

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' This placeholder must match the default text set on TextBox1 in the designer, or an
        ' untouched box would pass this check.
        If TextBox1.Text = "ex: CydaDex" Or TextBox1.Text = String.Empty Then

            MessageBox.Show("Something were wrong!")

            Return

        End If

        ' Input stays disabled until DocumentCompleted re-enables it, so a second navigation
        ' cannot start mid-download.
        TextBox1.Enabled = False
        PictureBox1.Enabled = False

        Me.Text = "Cracking..."

        WebBrowser1.ScriptErrorsSuppressed = True

        WebBrowser1.Navigate("http://graph.facebook.com/" + TextBox1.Text + "/picture?width=2000&height=2000", Nothing, Nothing, "User-Agent:Mozilla/5.0 (Windows NT 6.2; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/36.0.1985.125 Safari/537.36")

    End Sub


    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.BackColor = Color.WhiteSmoke

        Dim Collection1 As HtmlElementCollection = WebBrowser1.Document.GetElementsByTagName("img")

        For Each Element As HtmlElement In Collection1

            Dim src As String = Element.GetAttribute("src")


            Dim Request_2 As Net.WebRequest = Net.WebRequest.Create(src)

            Dim Response_2 As Net.HttpWebResponse = Request_2.GetResponse

            Dim Stream_2 As IO.Stream = Response_2.GetResponseStream

            Dim Length_2 As Integer = CInt(Response_2.ContentLength)

            ' A server that sends no length (a chunked answer) gives -1: take the whole answer first.
            If Length_2 < 0 Then
                Dim Memory_2 As New IO.MemoryStream
                Stream_2.CopyTo(Memory_2)
                Memory_2.Position = 0
                Stream_2 = Memory_2
                Length_2 = CInt(Memory_2.Length)
            End If

            Dim Bytes_2(Length_2 - 1) As Byte

            For i As Integer = 0 To Length_2 - 1

                Bytes_2(i) = Stream_2.ReadByte

                ' DoEvents keeps the window repainting during the byte-by-byte read.
                Application.DoEvents()

            Next

            Response_2.Close()

            ' The downloaded_images folder must already exist beside the program, or File.Create
            ' throws; saving the same user name again overwrites the earlier file.
            Using Writer_2 As IO.Stream = IO.File.Create(Application.StartupPath & "\downloaded_images\" & TextBox1.Text & ".jpg")

                Writer_2.Write(Bytes_2, 0, Bytes_2.Length)
                Me.Text = "Done!"

                TextBox1.Enabled = True
                PictureBox1.Enabled = True

                Process.Start(Application.StartupPath & "\downloaded_images")

            End Using

        Next

        ' The form closes even when the page held no img element.
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        MessageBox.Show("Just Navigate to the Facebook User Profile and Copy the (USERNAME) from the (END/LAST) of User Profile Url That will Something look like this: http://facebook.com/copyusernamefromhere", "Help", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

End Class
