''' <summary>
''' Saves the Facebook profile picture of the user name typed in TextBox1 as a JPEG under the
''' startup folder. A click on PictureBox1 checks the input, locks the controls and sends
''' WebBrowser1 to the Graph picture address. DocumentCompleted then downloads each img source
''' again, writes it to downloaded_images, opens that folder and closes the form.
''' </summary>
Public Class Form1

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' The placeholder text and an empty box are rejected before anything is locked, so the
        ' user can retype.
        If TextBox1.Text = "ex: CydaDex" Or TextBox1.Text = String.Empty Then

            MessageBox.Show("Something were wrong!")

            Return

        End If

        TextBox1.Enabled = False
        PictureBox1.Enabled = False

        Me.Text = "Cracking..."

        WebBrowser1.ScriptErrorsSuppressed = True

        ' The name is joined into the URL unescaped, and width and height of 2000 ask for a large
        ' picture.
        WebBrowser1.Navigate("http://graph.facebook.com/" + TextBox1.Text + "/picture?width=2000&height=2000", Nothing, Nothing, "User-Agent:Mozilla/5.0 (Windows NT 6.2; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/36.0.1985.125 Safari/537.36")

    End Sub


    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Document.BackColor = Color.WhiteSmoke

        Dim Images As HtmlElementCollection = WebBrowser1.Document.GetElementsByTagName("img")

        For Each Element As HtmlElement In Images

            Dim src As String = Element.GetAttribute("src")


            Dim Request As Net.WebRequest = Net.WebRequest.Create(src)

            Dim Response As Net.HttpWebResponse = Request.GetResponse

            Dim ResponseStream As IO.Stream = Response.GetResponseStream

            Dim Length As Integer = CInt(Response.ContentLength)

            ' A server that sends no length (a chunked answer) gives -1: take the whole answer first.
            If Length < 0 Then
                Dim Buffered As New IO.MemoryStream
                ResponseStream.CopyTo(Buffered)
                Buffered.Position = 0
                ResponseStream = Buffered
                Length = CInt(Buffered.Length)
            End If

            ' With a length of 0 the array is empty and an empty file is written.
            Dim Bytes(Length - 1) As Byte

            For i As Integer = 0 To Length - 1

                Bytes(i) = ResponseStream.ReadByte

                ' DoEvents after each byte keeps the window responsive but slows the copy.
                Application.DoEvents()

            Next

            Response.Close()

            ' An existing file with this name is overwritten, and the downloaded_images folder
            ' must already exist.
            Using PictureFile As IO.Stream = IO.File.Create(Application.StartupPath & "\downloaded_images\" & TextBox1.Text & ".jpg")

                PictureFile.Write(Bytes, 0, Bytes.Length)
                Me.Text = "Done!"

                TextBox1.Enabled = True
                PictureBox1.Enabled = True

                Process.Start(Application.StartupPath & "\downloaded_images")

            End Using

        Next

        ' The form closes once the loop ends, even though the controls were re-enabled.
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        MessageBox.Show("Just Navigate to the Facebook User Profile and Copy the (USERNAME) from the (END/LAST) of User Profile Url That will Something look like this: http://facebook.com/copyusernamefromhere", "Help", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

End Class
