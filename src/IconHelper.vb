Public Class IconHelper

    ''' <summary>
    ''' The icon the system associates with the file, or Nothing when there is none.
    ''' </summary>
    Public Shared Function GetIcon(fileName As String) As Icon
        Return Icon.ExtractAssociatedIcon(fileName)
    End Function

End Class
