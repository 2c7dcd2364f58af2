''' <summary>
''' Declares private fields holding an assembly, a stream and a stream reader.
''' </summary>
Public Class EmbeddedResourceReader
    Private _imageStream As System.IO.Stream
    Private _textStreamReader As System.IO.StreamReader
    Private _assembly As System.Reflection.Assembly
End Class
