Imports System.Text
Imports PelroTra
Imports PelroTra.models.subtitles
Imports PelroTra.objects.subtitles
Imports PelroTra.utilities.subtitles
Imports Microsoft.VisualStudio.TestTools.UnitTesting


<TestClass()>
Public Class SubtitleUtilsTest


    Private testContextInstance As TestContext

    '''<summary>
    '''Gets or sets the test context which provides
    '''information about and functionality for the current test run.
    '''</summary>
    Public Property TestContext() As TestContext
        Get
            Return testContextInstance
        End Get
        Set(ByVal value As TestContext)
            testContextInstance = value
        End Set
    End Property

    ''' <summary>
    '''A test for readSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Read_TTS_Test()
        ' Encoding.Default is the machine's system code page, so this case can behave differently
        ' across machines.
        ReadSubtitlesTest("sample.tts", Encoding.Default)
    End Sub

    ''' <summary>
    '''A test for WriteSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Write_TTS_Test()
        WriteSubtitlesTest("sample.tts", Encoding.Default)
    End Sub

    ''' <summary>
    '''A test for readSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Read_TTS_UTF8_Test()
        ReadSubtitlesTest("sample.tts", Encoding.UTF8)
    End Sub

    ''' <summary>
    '''A test for WriteSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Write_TTS_UTF8_Test()
        WriteSubtitlesTest("sample.tts", Encoding.UTF8)
    End Sub

    ''' <summary>
    '''A test for readSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Read_SRT_Test()
        ReadSubtitlesTest("sample.SRT", Encoding.Default)
    End Sub

    ''' <summary>
    '''A test for WriteSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Write_SRT_Test()
        WriteSubtitlesTest("sample.SRT", Encoding.Default)
    End Sub

    ''' <summary>
    '''A test for readSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Read_SRT_UTF8_Test()
        ReadSubtitlesTest("sample.SRT", Encoding.UTF8)
    End Sub

    ''' <summary>
    '''A test for WriteSubtitles(Subtitles, String)
    '''</summary>
    <TestMethod()> _
    Public Sub Write_SRT_UTF8_Test()
        WriteSubtitlesTest("sample.SRT", Encoding.UTF8)
    End Sub

    Private Sub ReadSubtitlesTest(path As String, theEncoding As Encoding)
        ' Read tests run the same write-then-read round trip, so they pass only if writing
        ' succeeds too.
        WriteSubtitlesTest(path, theEncoding)
    End Sub

    Private Sub WriteSubtitlesTest(ByVal path As String, ByVal theEncoding As Encoding)
        Dim subtitles As ISubtitles = New Subtitles()
        Dim i As Integer = 0

        ' i runs from 0 to 10 inclusive, giving eleven subtitles built as (i, i + 1), so the third
        ' is (2, 3).
        While i <= 10
            subtitles.Add(New Subtitle(i, i + 1))
            i += 1
        End While

        Try
            SubtitleUtils.WriteSubtitles(subtitles, path, theEncoding)
            ' A fresh collection ensures the count reflects only what was read back.
            Dim subtitles2 As ISubtitles = New Subtitles
            SubtitleUtils.ReadSubtitles(subtitles2, path, theEncoding)

            ' Only the count is compared; text and timings are not checked.
            Assert.IsTrue(subtitles.Count = subtitles2.Count)
        Catch e As Exception
            ' Exceptions from writing or reading become test failures carrying their message; a
            ' failed count check above is caught here and re-failed the same way.
            Assert.Fail(e.Message)
        End Try
    End Sub
End Class
