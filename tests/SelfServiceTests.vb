Imports Xunit

''' <summary>
''' Exercises the converter's outside routines directly: page-range checks against a 10-page
''' document, rejection of malformed keys, page counting with and without a password, JPEG export
''' into a fresh folder, and the update check's request, caught by a local listener set up as the
''' default proxy. PDF fixtures are read from a data folder next to the test binaries.
''' </summary>
Public Class SelfServiceTests
    Private Shared ReadOnly Data As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    <Theory>
    <InlineData("all", True), InlineData(" ALL ", True), InlineData("1", True), InlineData("10", True)>
    <InlineData("3-7", True), InlineData("4-4", True), InlineData("1-10", True)>
    <InlineData("0", False), InlineData("11", False), InlineData("7-3", False), InlineData("0-3", False)>
    <InlineData("3-11", False), InlineData("2.5", False), InlineData("1-2-3", False)>
    <InlineData("abc", False), InlineData("a-3", False), InlineData("3-b", False), InlineData("", False)>
    Public Sub CheckPagesRangeAcceptsOnlyRangesInsideTheDocument(range As String, expected As Boolean)
        Assert.Equal(expected, CheckPagesRange(range, 10))
    End Sub

    ' Each key breaks one rule of the "PHJS-xxxx-xxxx-xxxx" layout.
    <Theory>
    <InlineData("PHJS-CDCC-CDCD-DCCCC"), InlineData("PHJX-CDCC-CDCD-DCCC")>
    <InlineData("PHJS CDCC-CDCD-DCCC"), InlineData("PHJS-CDCC CDCD-DCCC"), InlineData("PHJS-CDCC-CDCD DCCC")>
    <InlineData("PHJS-CDcc-CDCD-DCCC"), InlineData("PHJS-CDCC-CDCD-DCCZ")>
    <InlineData("PHJS-DCCC-CDCD-DCCC"), InlineData("PHJS-CDWG-CDCD-DCCC"), InlineData("PHJS-CDCC-CCCD-DCCC")>
    <InlineData("PHJS-CDCC-PWCD-DCCC"), InlineData("PHJS-CDCC-CDDP-DCCC"), InlineData("PHJS-CDCC-CDCD-DDCC")>
    <InlineData("PHJS-CDCC-CDCD-DCFC")>
    Public Sub VerifyKeyRejectsMalformedKeys(key As String)
        ' Seeded so the assert below proves the ByRef type is left untouched when a key fails.
        Dim type As String = "unchanged"
        Assert.False(VerifyKey(key, type))
        Assert.Equal("unchanged", type)
    End Sub

    <Fact>
    Public Sub GetPagesCountsPagesAndNeedsTheRightPassword()
        Assert.Equal(3, GetPages(IO.Path.Combine(Data, "three.pdf")))
        Assert.Equal(3, GetPages(IO.Path.Combine(Data, "locked.pdf"), "secret"))
        Assert.Equal(0, GetPages(IO.Path.Combine(Data, "locked.pdf"), "wrong"))
    End Sub

    <Fact>
    Public Sub ExportIMGWritesTheChosenPagesAsJpeg()
        ' A new random temp folder holds only this export, so the file list can be matched
        ' exactly.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim hPDF = OpenPDF(IO.Path.Combine(Data, "three.pdf"), "")
        ' Pages 2 to 3 inclusive give two images, named from the prefix p plus the page number:
        ' p2.jpg and p3.jpg.
        Assert.Equal(2, ExportIMG(hPDF, folder, "p", 0, 72, 72, 2, 3, 0))
        ClosePDF(hPDF)
        Dim files = IO.Directory.GetFiles(folder).OrderBy(Function(f) f).ToArray()
        Assert.Equal({"p2.jpg", "p3.jpg"}, files.Select(Function(f) IO.Path.GetFileName(f)))
        For Each f In files
            ' FF D8 is the JPEG start-of-image marker, so each file's content is checked, not just
            ' its name.
            Assert.Equal(New Byte() {&HFF, &HD8}, IO.File.ReadAllBytes(f).Take(2))
        Next
    End Sub

    <Fact>
    Public Sub CheckLatestVerAsksTheUpdateServer()
        Dim server As New Net.HttpListener()
        server.Prefixes.Add("http://*:18766/")
        server.Start()
        Dim asked = server.GetContextAsync().ContinueWith(
            Function(t)
                t.Result.Response.OutputStream.Write(Text.Encoding.ASCII.GetBytes("3.0"), 0, 3)
                t.Result.Response.Close()
                Return t.Result.Request.Url.Host & t.Result.Request.Url.AbsolutePath
            End Function)
        ' With the listener as default proxy, the request arrives in absolute form, so Url.Host is
        ' the update server's host rather than localhost and no outside network is reached.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:18766")
        CheckLatestVer(True)
        ' Fails if no request arrives within five seconds.
        Assert.True(asked.Wait(5000))
        server.Stop()
        Assert.Equal("www.fabrikam.example/pdf-to-jpg/latestver.txt", asked.Result)
    End Sub
End Class
