Imports System.Runtime.InteropServices
Imports System.Text
Imports PDFView.ConvertPDF
Imports Xunit

Public Class GhostScriptTests
    <Fact>
    Public Sub GetRevisionGivesInstalledLibrary()
        Dim rev = GetRevision()
        Assert.Contains("Ghostscript", rev.ProductInformation)
        Assert.Contains("Copyright", rev.CopyrightInformations)
        Assert.True(rev.intRevision > 0)
        ' Expects the revision date as an eight-digit number beginning with 20.
        Assert.Matches("^20\d{6}$", rev.intRevisionDate.ToString())
    End Sub

    Private Function RunProgram(program As String, console As StringBuilder) As Integer
        ' pos counts the bytes already handed to Ghostscript, and the read closure keeps it across
        ' calls.
        Dim input = Encoding.ASCII.GetBytes(program), pos = 0
        Dim write As StdioCallBack = Function(h, p, n)
                                         ' The buffer is not null-terminated, so exactly n bytes
                                         ' are read.
                                         console.Append(Marshal.PtrToStringAnsi(p, n))
                                         Return n
                                     End Function
        Dim read As StdioCallBack = Function(h, p, n)
                                        ' Clamping to the bytes left makes the last call return 0,
                                        ' which ends the input: "2 3 add =" is 9 bytes, so one
                                        ' call returns 9 and the next returns 0.
                                        n = Math.Min(n, input.Length - pos)
                                        Marshal.Copy(input, pos, p, n)
                                        pos += n
                                        Return n
                                    End Function
        ' "-" reads the program from stdin, and -q keeps the banner out of console.
        Return Run({"-q", "-dNODISPLAY", "-dBATCH", "-"}, read, write, write)
    End Function

    <Fact>
    Public Sub RunFeedsStdInAndReportsErrors()
        Dim console As New StringBuilder
        Assert.Equal(0, RunProgram("2 3 add =", console))
        Assert.Equal("5", console.ToString().Trim())
        ' console is shared with the first run, so the error text is appended and only searched
        ' for.
        Assert.True(RunProgram("nosuchname", console) < 0)
        Assert.Contains("undefined", console.ToString())
    End Sub
End Class
