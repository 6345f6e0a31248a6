' Stand-in for the ShazamMP3 MP3 reader, which can't be had here. It hands the reading on to
' TagLibSharp and keeps only the members that the program calls.
Namespace ShazamMP3

    Public Class cMP3File
        Public MPEGHeader As New cMPEGHeader

        ' Reads the first MPEG audio header of the file. A file that is no MP3 throws.
        Public Sub ReadFile(ByVal path As String)
            Using mp3 As New TagLib.Mpeg.AudioFile(path)
                Dim header As TagLib.Mpeg.AudioHeader = mp3.Properties.Codecs.OfType(Of TagLib.Mpeg.AudioHeader)().First()
                ' For a VBR file TagLib gives the average bitrate.
                MPEGHeader.Bitrate = mp3.Properties.AudioBitrate
                MPEGHeader.VBR = header.XingHeader.Present Or header.VBRIHeader.Present
            End Using
        End Sub
    End Class

    Public Class cMPEGHeader
        ' In kbit/s.
        Public Bitrate As Integer
        Public VBR As Boolean
    End Class

End Namespace
