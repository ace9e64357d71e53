''' <summary>
''' Names documents as the Worldox document-management system knows them.
''' </summary>
Public Class Worldox

    ''' <summary>
    ''' True when the app setting Worldox is exactly "true", the rule btnFromleft_Click uses.
    ''' </summary>
    Public Shared ReadOnly Property Enabled As Boolean
        Get
            Return Configuration.ConfigurationManager.AppSettings("Worldox") = "true"
        End Get
    End Property

    ''' <summary>
    ''' The Worldox name of each document, one per path and in the same order.
    ''' </summary>
    Public Shared Function GetWorldoxFilename(paths As List(Of String)) As List(Of String)
        Return paths.Select(AddressOf WorldoxServer.GetDocumentName).ToList()
    End Function

End Class
