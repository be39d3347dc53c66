Imports System.Xml.Serialization
Public Class MYOBTransactionJournal

    'NOTE: The order of the fields are very important for the xml serialisation.
    Public BatchNumber As String = ""
    ''' <summary>
    ''' Keeps Date's default value unless assigned.
    ''' </summary>
    Public JournalDate As Date
    Public JournalMemo As String = ""
    ''' <summary>
    ''' Starts empty, never Nothing, so details can be added directly.
    ''' </summary>
    Public JournalDetails As New List(Of MYOBTransactionJournalDetail)

End Class

Public Class MYOBTransactionJournalDetail
    Public AccountNo As String = ""
    Public Debit As Decimal = 0
    Public Credit As Decimal = 0
    Public JobNo As String = ""
    Public Memo As String = ""
    Public TaxCode As String = "FRE"
End Class
