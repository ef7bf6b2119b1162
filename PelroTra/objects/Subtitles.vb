Imports PelroTra.models.subtitles

Namespace objects.subtitles
    ''' <summary>
    ''' Concrete List(Of Subtitle), passed wherever the utilities expect ISubtitles.
    ''' </summary>
    Public Class Subtitles
        Inherits List(Of Subtitle)
        Implements ISubtitles
    End Class
End Namespace
