' Wraps a native PDF library to count pages, validates page-range text against a page count,
' compares a web-hosted version string with the built-in one, and validates licence keys. GetPages
' opens, queries and closes a document handle within one call, so no handle is kept between calls.
' VerifyKey turns each two-letter group of a key into digits through Letter2Num, then range-tests
' the digits. When the start path ends in Debug, errors in CheckPagesRange and Letter2Num surface
' instead of being skipped by On Error Resume Next.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices
Imports TSSIFL.Utility.General


Module SelfService
#Region "PDF Operation"

    ''' <summary>
    ''' The integer returned here is the handle that the other native calls take and that ClosePDF
    ''' releases.
    ''' </summary>
    Declare Function OpenPDF Lib "ptj.dll" _
           (ByVal fileName As String, ByVal Password As String) As Integer

    Declare Function ClosePDF Lib "ptj.dll" _
           (ByVal hPDF As Integer) As Short

    Private Declare Function GetPageNum Lib "ptj.dll" _
           (ByVal hPDF As Integer) As Integer

    Private Declare Function GetPageHeight Lib "ptj.dll" _
           (ByVal hPDF As Integer, ByVal nPage As Integer) As Integer

    Private Declare Function GetPageWidth Lib "ptj.dll" _
           (ByVal hPDF As Integer, ByVal nPage As Integer) As Integer

    Declare Function ExportIMG Lib "ptj.dll" _
          (ByVal hPDF As Integer, ByVal szDir As String, ByVal szPrefix As String, _
           ByVal nFormat As Integer, ByVal dpiX As Integer, ByVal dpiY As Integer, _
           ByVal nFrom As Integer, ByVal nTo As Integer, ByVal lpfn As Integer) _
          As Integer


    ''' <summary>
    ''' Returns the page count, or -1 when any step throws, for example when the native library
    ''' cannot be loaded.
    ''' </summary>
    Function GetPages(ByVal fn As String, Optional ByVal pwd As String = "") As Integer
        Dim hPDF, NumPage As Integer
        NumPage = 0

        Try
            hPDF = OpenPDF(fn, pwd)
            NumPage = GetPageNum(hPDF)
            ClosePDF(hPDF)

        Catch ex As Exception
            ' A negative value lets callers tell a failure apart from a document that reports zero
            ' pages.
            NumPage = -1
        End Try
        Return NumPage
    End Function

    Function CheckPagesRange(ByVal range As String, ByVal pages As Integer) As Boolean
        If Not (Declarer.startPath Like "*Debug") Then
            On Error Resume Next
        End If

        ' Normalised so that "ALL" and input padded with spaces still match the keyword.
        range = range.Trim.ToLower

        If range = "all" Then Return True
        ' Decimals are rejected before IsNumeric and CInt see them, because CInt would round "2.6"
        ' to 3 and accept it.
        If range.Contains(".") Then Return False


        Dim r() As String
        r = range.Split("-"c)
        ' Single page: with 10 pages, "5" passes, while "0" and "11" fail.
        If r.Length = 1 Then
            If IsNumeric(r(0)) Then
                If CInt(r(0)) < 1 Then
                    Return False
                ElseIf CInt(r(0)) > pages Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End If
        ' Two-part form: with 10 pages, "3-7" passes, "7-3" fails the order check, and "3-4-5"
        ' splits into three parts and fails here.
        If r.Length > 2 Then Return False
        If Not IsNumeric(r(0)) Then Return False
        If CInt(r(0)) < 1 Then Return False
        If CInt(r(0)) > pages Then Return False
        If Not IsNumeric(r(1)) Then Return False
        If CInt(r(1)) < 1 Then Return False
        If CInt(r(1)) > pages Then Return False
        If CInt(r(0)) > CInt(r(1)) Then Return False
        Return True


    End Function
#End Region
#Region " Check latest version "


    Sub CheckLatestVer(Optional ByVal silent As Boolean = False)
        Dim ver As String = String.Empty
        Dim client As New System.Net.WebClient
        Dim msg As String = "Cannot connect to Fabrikam server to check the new version, please check the Internet connection and try again." & vbCrLf & vbCrLf & _
            "Please note that if you get the Internet connection through a proxy server, you must set the proxy in Microsoft Internet Explorer."

        Try
            ver = client.DownloadString("http://www.fabrikam.example/pdf-to-jpg/latestver.txt")
            ' Only a response of 3 to 9 characters counts as a version; anything else is handled
            ' like a failed connection.
            If ver.Length > 2 And ver.Length < 10 Then
                ' Any string other than the built-in "3.0" counts as a new version, whether higher
                ' or lower.
                If (ver <> "3.0") Then
                    If MsgBox("New version found, please click <OK> to exit PDF to JPG, view the update and download the latest version, to abandon upgrading, please click <Cancel>.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground) = MsgBoxResult.Ok Then
                        Shell("explorer ""http://www.fabrikam.example/pdf-to-jpg/#update""", AppWinStyle.NormalFocus)
                        Shell("explorer ""http://www.fabrikam.example/files/pdf-to-jpg.zip""")
                        ' The program exits after opening both links, so nothing runs after an
                        ' accepted update prompt.
                        Application.Exit()
                    End If
                ElseIf Not silent Then
                    MsgBox("No available new version for upgrading.", MsgBoxStyle.Information)
                End If
                Return
            End If
            ' silent hides only the failure and up-to-date messages; the update prompt is shown
            ' either way.
            If Not silent Then
                MsgBox(msg, MsgBoxStyle.Exclamation)
            End If


        Catch ex As Exception
            If Not silent Then
                MsgBox(msg, MsgBoxStyle.Exclamation)
            End If

        End Try
    End Sub
#End Region
#Region "Licensing"
    ''' <summary>
    ''' Accepts only a 19-character key: a four-letter prefix and three dash-separated groups of
    ''' four letters, with each letter pair mapped to two digits and range-checked; type is written
    ''' only on success.
    ''' </summary>
    Function VerifyKey(ByVal key As String, ByRef type As String) As Boolean
        ' Any error, including CInt on a Letter2Num result that holds ERROR!, jumps to L1, so a
        ' malformed key returns False instead of throwing.
        On Error GoTo L1
        key = key.Trim
        Dim d As String = String.Empty

        If key.Length = 19 Then
            If key.Substring(0, 4) <> "PHJS" Then GoTo L1
            If key.Substring(4, 1) <> "-" Then GoTo L1
            d = Letter2Num(key.Substring(5, 2))
            If Not InStrings(d, "01", "42") Then GoTo L1
            d = Letter2Num(key.Substring(7, 2))
            If CInt(d) > 23 Or CInt(d) < 0 Then GoTo L1
            If key.Substring(9, 1) <> "-" Then GoTo L1

            d = Letter2Num(key.Substring(10, 2))
            If CInt(d) > 31 Or CInt(d) < 1 Then GoTo L1
            d = Letter2Num(key.Substring(12, 2))
            If CInt(d) > 12 Or CInt(d) < 1 Then GoTo L1
            If key.Substring(14, 1) <> "-" Then GoTo L1
            d = Letter2Num(key.Substring(15, 2))
            If Not InStrings(d, "10", "69") Then GoTo L1
            d = Letter2Num(key.Substring(17, 2))
            If CInt(d) > 59 Or CInt(d) < 0 Then GoTo L1


            ' Joins the first pair of the third group with the first pair of the first group, e.g.
            ' "DC" and "CD" map to "10" and "01", giving "1001" and type SG.
            type = key.Substring(15, 2) + key.Substring(5, 2)
            type = Letter2Num(type)
            If type = "1001" Then
                type = "SG"
            ElseIf type = "6942" Then
                type = "TM"
            Else
                ' A key that passes every range check but matches neither code still returns True,
                ' with an empty type.
                type = ""
            End If
            Return True
        End If

L1:
        Return False
    End Function

    ''' <summary>
    ''' Maps each letter to a single digit, so "DC" gives "10"; a letter outside the table appends
    ''' ERROR!, which makes the result non-numeric.
    ''' </summary>
    Private Function Letter2Num(ByVal letters As String) As String
        If Not (Declarer.startPath Like "*Debug") Then
            On Error Resume Next
        End If

        Dim k As String = String.Empty
        Dim chars As Char()
        chars = letters.ToCharArray

        For Each l As Char In chars
            Select Case l
                Case "C"c
                    k = k + "0"
                Case "D"c
                    k = k + "1"
                Case "W"c
                    k = k + "2"
                Case "P"c
                    k = k + "3"
                Case "G"c
                    k = k + "4"
                Case "E"c
                    k = k + "5"
                Case "F"c
                    k = k + "6"
                Case "H"c
                    k = k + "7"
                Case "I"c
                    k = k + "8"
                Case "L"c
                    k = k + "9"
                Case Else
                    k = k + "ERROR!"
            End Select
        Next

        Return k

    End Function
#End Region
End Module
