' Holds Salesforce connection settings. Only Username and Password default to empty strings; the
' other properties stay Nothing until assigned.
Namespace SalesForce
    Public Class SalesForceAPIConfiguration

        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property PasswordToken As String
        Public Property ClientId As String
        Public Property ClientSecret As String
        Public Property RedirectUrl As String
        Public Property TokenURL As String

        Public Property APIURL As String

    End Class
End Namespace
