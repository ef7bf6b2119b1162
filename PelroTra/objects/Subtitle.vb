Namespace objects.subtitles
    ''' <summary>One subtitle: its times in milliseconds and its text, lines separated by vbCrLf.</summary>
    Public Class Subtitle
        Public Property StartTime As Integer
        Public Property EndTime As Integer
        Public Property Text As String = ""

        Public Sub New(startTime As Integer, endTime As Integer)
            Me.StartTime = startTime
            Me.EndTime = endTime
        End Sub
    End Class
End Namespace
