''' <summary>
''' Holds a document's full file path and its display name.
''' </summary>
Public Class DocumentoModel
    Public Property FullPath As String
    Public Property Name As String
End Class
