Imports System.Text
Imports PelroTra.models.subtitles
Imports PelroTra.objects.subtitles
Imports PelroTra.utilities.subtitles
Imports Microsoft.VisualStudio.TestTools.UnitTesting

<TestClass()>
Public Class SubtitleFormatTest

    <TestMethod()>
    Public Sub SRT_Round_Trip_Test()
        ' Expected SRT text for the two subtitles: each block ends with an empty line, including
        ' the last.
        RoundTrip("two.srt", "1~00:00:01,500 --> 00:00:03,250~A~b~~2~01:02:03,004 --> 01:02:04,000~é~~")
    End Sub

    <TestMethod()>
    Public Sub TTS_Round_Trip_Test()
        ' TTS puts each subtitle on one line, with the first subtitle's line break written as |.
        RoundTrip("two.tts", $"00:00:01,500{vbTab}00:00:03,250{vbTab}A|b~01:02:03,004{vbTab}01:02:04,000{vbTab}é~")
    End Sub

    <TestMethod()>
    Public Sub Unknown_Extension_Test()
        ' missing.txt does not exist, so this passes only because the extension is rejected before
        ' the file is read.
        Dim e = Assert.ThrowsExactly(Of NotSupportedException)(Sub() SubtitleUtils.ReadSubtitles(New Subtitles, "missing.txt", Encoding.UTF8))
        Assert.Contains("missing.txt", e.Message)
    End Sub

    ' In expected, ~ stands for a line break.
    Private Sub RoundTrip(path As String, expected As String)
        ' The second subtitle's 3723004 ms is 1 h 2 min 3.004 s, written as 01:02:03,004.
        Dim subtitles As ISubtitles = New Subtitles From {
            New Subtitle(1500, 3250) With {.Text = "A" & vbCrLf & "b"},
            New Subtitle(3723004, 3724000) With {.Text = "é"}}
        SubtitleUtils.WriteSubtitles(subtitles, path, Encoding.UTF8)
        Assert.AreEqual(expected.Replace("~", vbCrLf), IO.File.ReadAllText(path, Encoding.UTF8))

        Dim read As ISubtitles = New Subtitles
        SubtitleUtils.ReadSubtitles(read, path, Encoding.UTF8)
        ' Reduces each list to one start-end:text string so both lists can be compared as text.
        Dim show = Function(list As ISubtitles) String.Join("/", list.Select(Function(s) $"{s.StartTime}-{s.EndTime}:{s.Text}"))
        Assert.AreEqual(show(subtitles), show(read))
    End Sub
End Class
