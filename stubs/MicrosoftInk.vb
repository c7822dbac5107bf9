' Stand-in for Microsoft.Ink (the Tablet PC ink library, Windows only).
' Load keeps the ISF bytes; there are no strokes, and Save gives a blank image.
Namespace Microsoft.Ink

    Public Enum PersistenceFormat
        InkSerializedFormat = 0
        Base64InkSerializedFormat = 1
        Gif = 2
        Base64Gif = 3
    End Enum

    Public Class Strokes
        Public ReadOnly Property Count As Integer
            Get
                Return 0
            End Get
        End Property
    End Class

    Public Class Ink
        Private _data As Byte() = New Byte() {}
        Private ReadOnly _strokes As New Strokes

        Public ReadOnly Property Strokes As Strokes
            Get
                Return _strokes
            End Get
        End Property

        Public Sub Load(data As Byte())
            _data = data
        End Sub

        Public Function Save(format As PersistenceFormat) As Byte()
            ' Non-ISF formats get a blank 1x1 GIF here; real Ink returns Base64 ISF or the strokes
            ' drawn as GIF.
            If format = PersistenceFormat.InkSerializedFormat Then Return _data
            Using bmp As New Bitmap(1, 1), ms As New IO.MemoryStream
                bmp.Save(ms, Imaging.ImageFormat.Gif)
                Return ms.ToArray
            End Using
        End Function

        Public Function Clone() As Ink
            Dim ink As New Ink
            ink.Load(_data)
            Return ink
        End Function

        Public Sub Dispose()
            _data = New Byte() {}
        End Sub
    End Class

End Namespace
