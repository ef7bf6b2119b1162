Imports PelroTra.objects.subtitles
Imports PelroTra.utilities.subtitles

' Converts a subtitle file: dotnet run --project example -- IN OUT
Module Program
    Sub Main(args As String())
        Dim subtitles As New Subtitles
        SubtitleUtils.ReadSubtitles(subtitles, args(0), Encoding.UTF8)
        SubtitleUtils.WriteSubtitles(subtitles, args(1), Encoding.UTF8)
        Console.WriteLine($"{subtitles.Count} subtitles written to {args(1)}")
    End Sub
End Module
