Imports PelroTra.objects.subtitles

Namespace models.subtitles
    ''' <summary>An ordered list of subtitles.</summary>
    Public Interface ISubtitles
        Inherits IList(Of Subtitle)
    End Interface
End Namespace
