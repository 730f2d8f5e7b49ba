' Stand-in for the signature pad's ActiveX control wrapper (AxSIGPLUSLib.AxSigPlus), with only the
' members the report configuration form uses to turn a stored signature into a picture. The pad's
' stroke format is not known here, so BitMapBufferWrite renders a blank white ImageXSize x ImageYSize
' bitmap (BMP bytes, whatever ImageFileFormat says); the other settings are kept but do not change it.
Namespace AxSIGPLUSLib

    Public Class AxSigPlus
        Inherits Control
        Implements ISupportInitialize

        Private _buffer As Byte()

        Public Property TabletInvisible As Boolean
        Public Property SigCompressionMode As Integer
        Public Property SigString As String = ""
        Public Property ImageFileFormat As Integer
        Public Property ImageXSize As Integer
        Public Property ImageYSize As Integer
        Public Property ImagePenWidth As Integer = 1
        Public Property JustifyX As Integer
        Public Property JustifyY As Integer
        Public Property JustifyMode As Integer

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Readies the control; any picture left from an earlier signature is dropped.</summary>
        Public Sub InitSigPlus()
            _buffer = Nothing
        End Sub

        ''' <summary>Anti-aliasing only affects drawn strokes, which this stand-in does not draw.</summary>
        Public Sub SetAntiAliasParameters(ByVal enabled As Integer, ByVal lowLevel As Integer, ByVal highLevel As Integer)
        End Sub

        ''' <summary>Renders the signature picture into the control's buffer.</summary>
        Public Function BitMapBufferWrite() As Boolean
            Using bmp As New Bitmap(Math.Max(1, ImageXSize), Math.Max(1, ImageYSize), PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                End Using
                Using ms As New MemoryStream()
                    bmp.Save(ms, ImageFormat.Bmp)
                    _buffer = ms.ToArray()
                End Using
            End Using
            Return True
        End Function

        Public Function BitMapBufferSize() As Integer
            Return If(_buffer Is Nothing, 0, _buffer.Length)
        End Function

        Public Function GetBitmapBufferBytes() As Byte()
            Return If(_buffer, New Byte() {})
        End Function

        Public Sub BitMapBufferClose()
            _buffer = Nothing
        End Sub
    End Class
End Namespace
