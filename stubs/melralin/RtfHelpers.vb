' Stand-in for the maker's RTF helper library: turns an image into an RTF picture group.

Namespace Melralin.Solutions.Rtf

    Public Class Helpers

        ''' <summary>
        ''' The RTF picture group of an image as PNG: {\pict\pngblip\picwN\pichN\picwgoalN\pichgoalN hex}.
        ''' picw/pich are in 0.01 mm, picwgoal/pichgoal in twips, both from the image's resolution.
        ''' </summary>
        Public Shared Function GetRtfImage(ByVal image As Image) As String
            If image Is Nothing Then Return ""
            Dim dpiX As Single = If(image.HorizontalResolution > 0, image.HorizontalResolution, 96.0F)
            Dim dpiY As Single = If(image.VerticalResolution > 0, image.VerticalResolution, 96.0F)
            Dim bytes() As Byte
            Using ms As New MemoryStream
                image.Save(ms, ImageFormat.Png)
                bytes = ms.ToArray()
            End Using
            Dim sb As New StringBuilder(bytes.Length * 2 + 128)
            sb.Append("{\pict\pngblip")
            sb.Append("\picw").Append(CInt(image.Width * 2540.0 / dpiX))
            sb.Append("\pich").Append(CInt(image.Height * 2540.0 / dpiY))
            sb.Append("\picwgoal").Append(CInt(image.Width * 1440.0 / dpiX))
            sb.Append("\pichgoal").Append(CInt(image.Height * 1440.0 / dpiY))
            sb.Append(" ")
            For i As Integer = 0 To bytes.Length - 1
                sb.Append(bytes(i).ToString("x2"))
                If i Mod 64 = 63 Then sb.Append(vbCrLf)
            Next
            sb.Append("}")
            Return sb.ToString()
        End Function

    End Class

End Namespace
