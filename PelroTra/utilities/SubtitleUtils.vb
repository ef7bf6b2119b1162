Imports PelroTra.models.subtitles
Imports PelroTra.objects.subtitles

Namespace utilities.subtitles
    ''' <summary>Reads and writes subtitle files; the format follows the file's extension: .srt or .tts.</summary>
    Public Class SubtitleUtils
        ''' <summary>
        ''' Backslashes make the colons and comma literal, so 3723004 ms formats as 01:02:03,004 and
        ''' ParseTime reads it back.
        ''' </summary>
        Private Const TimeFormat As String = "hh\:mm\:ss\,fff"

        ''' <summary>
        ''' Builds the file in memory and writes it in one call, replacing any existing file.
        ''' </summary>
        Public Shared Sub WriteSubtitles(subtitles As ISubtitles, path As String, theEncoding As Encoding)
            Dim srt = IsSrt(path)
            Dim text As New StringBuilder()
            For i = 0 To subtitles.Count - 1
                Dim s = subtitles(i)
                If srt Then
                    ' SRT block: 1-based index, time line, text, then the blank line that ends the
                    ' text on reading.
                    text.Append($"{i + 1}{vbCrLf}{FormatTime(s.StartTime)} --> {FormatTime(s.EndTime)}{vbCrLf}{s.Text}{vbCrLf}{vbCrLf}")
                Else
                    ' TTS keeps one line per subtitle, so line breaks in the text become "|",
                    ' which ReadSubtitles turns back.
                    text.Append($"{FormatTime(s.StartTime)}{vbTab}{FormatTime(s.EndTime)}{vbTab}{s.Text.Replace(vbCrLf, "|")}{vbCrLf}")
                End If
            Next
            File.WriteAllText(path, text.ToString(), theEncoding)
        End Sub

        ''' <summary>Adds the subtitles read from the file to the collection.</summary>
        Public Shared Sub ReadSubtitles(subtitles As ISubtitles, path As String, theEncoding As Encoding)
            Dim srt = IsSrt(path)
            Dim lines = File.ReadAllLines(path, theEncoding)
            For i = 0 To lines.Length - 1
                ' In SRT only time lines split into two parts; index and text lines give one part
                ' and are skipped.
                Dim fields = lines(i).Split(If(srt, " --> ", vbTab))
                If srt AndAlso fields.Length = 2 Then
                    ' The text runs from the next line up to the first empty line or the end of
                    ' the file.
                    Dim textLines = lines.Skip(i + 1).TakeWhile(Function(line) line <> "")
                    subtitles.Add(New Subtitle(ParseTime(fields(0)), ParseTime(fields(1))) With {.Text = String.Join(vbCrLf, textLines)})
                ElseIf Not srt Then
                    subtitles.Add(New Subtitle(ParseTime(fields(0)), ParseTime(fields(1))) With {.Text = fields(2).Replace("|", vbCrLf)})
                End If
            Next
        End Sub

        ''' <summary>
        ''' Throws before any file access, so an unknown extension fails even when the file is
        ''' absent.
        ''' </summary>
        Private Shared Function IsSrt(path As String) As Boolean
            Select Case IO.Path.GetExtension(path).ToLowerInvariant()
                Case ".srt" : Return True
                Case ".tts" : Return False
            End Select
            Throw New NotSupportedException("Unknown subtitle format: " & path)
        End Function

        Private Shared Function FormatTime(milliseconds As Integer) As String
            Return TimeSpan.FromMilliseconds(milliseconds).ToString(TimeFormat)
        End Function

        Private Shared Function ParseTime(time As String) As Integer
            ' The Double total is converted to Integer milliseconds.
            Return TimeSpan.ParseExact(time, TimeFormat, Nothing).TotalMilliseconds
        End Function
    End Class
End Namespace
