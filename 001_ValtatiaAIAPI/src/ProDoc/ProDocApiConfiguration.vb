Namespace ProDoc
Public Class ProDocAPIConfiguration
    'Endpoint URL
    Public Property APIURL As String

    'Authentication URL
    Public Property AuthURL As String
    'UserID for DC
    Public Property UserID As String = ""
    'User Password for dC
    Public Property Password As String = ""

End Class
End Namespace
