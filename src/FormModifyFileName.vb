''' <summary>
''' The modal dialog in which the copy form proposes a target file name.
''' </summary>
Public Class FormModifyFileName

End Class
