' Stand-in for the Worldox document-management server, which can't be had here. It answers a
' document's Worldox name as its file name without the extension.
Public Class WorldoxServer

    Public Shared Function GetDocumentName(path As String) As String
        Return IO.Path.GetFileNameWithoutExtension(path)
    End Function

End Class
