''' <summary>
''' Sequences outside page-counting, export, key-checking and update routines behind a converter
''' window: load runs an update check and shows the registration state in the title, and convert
''' counts pages, validates the range, then exports the chosen pages as images beside the PDF.
''' </summary>
Public Class MainForm

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CheckLatestVer(True)
        ShowRegistration()
    End Sub

    Private Sub ShowRegistration()
        Dim type As String = String.Empty
        ' VerifyKey fills type only when the stored key passes, so the title shows a key type just
        ' for a valid key.
        If VerifyKey(My.Settings.key, type) Then
            Me.Text = "PDF to JPG - Registered to " & My.Settings.user & " (" & type & ")"
        Else
            Me.Text = "PDF to JPG - Unregistered"
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        If dlgOpen.ShowDialog() = DialogResult.OK Then txtFile.Text = dlgOpen.FileName
    End Sub

    Private Sub btnConvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConvert.Click
        Dim file As String = txtFile.Text
        ' GetPages returns the page count; going by the messages below, -1 means the library
        ' failed to load and 0 means the file or password failed.
        Dim pages As Integer = GetPages(file, txtPassword.Text)
        If pages = -1 Then
            MsgBox("ptj.dll could not be loaded.", MsgBoxStyle.Critical)
        ElseIf pages = 0 Then
            MsgBox("The file can't be opened, or the password is wrong.", MsgBoxStyle.Exclamation)
        ElseIf Not CheckPagesRange(txtRange.Text, pages) Then
            MsgBox("Enter the pages as ""all"", a page, or from-to; the document has " & pages & " pages.", MsgBoxStyle.Exclamation)
        Else
            Dim nFrom As Integer = 1, nTo As Integer = pages
            Dim range As String = txtRange.Text.Trim.ToLower
            If range <> "all" Then
                ' CheckPagesRange has already allowed only a single page or from-to, so "4" gives
                ' r = {"4"} and both ends become 4, while "3-7" gives 3 and 7.
                Dim r() As String = range.Split("-"c)
                nFrom = CInt(r(0))
                nTo = CInt(r(r.Length - 1))
            End If
            ' GetFullPath comes first, so a bare name like a.pdf yields the current folder rather
            ' than an empty one.
            Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(file))
            Dim hPDF As Integer = OpenPDF(file, txtPassword.Text)
            ' Pages nFrom to nTo are saved under the file name plus underscore, e.g. report_2.jpg,
            ' and the count saved is returned.
            Dim saved As Integer = ExportIMG(hPDF, folder, IO.Path.GetFileNameWithoutExtension(file) & "_", 0, 150, 150, nFrom, nTo, 0)
            ClosePDF(hPDF)
            MsgBox(saved & " pages saved in " & folder & ".", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnCheckUpdates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheckUpdates.Click
        CheckLatestVer()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegister.Click
        Dim user As String = InputBox("User name:", "Register")
        Dim key As String = InputBox("Registration key:", "Register")
        Dim type As String = String.Empty
        If VerifyKey(key, type) Then
            My.Settings.user = user
            My.Settings.key = key
            ShowRegistration()
        Else
            MsgBox("The registration key is not valid.", MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
