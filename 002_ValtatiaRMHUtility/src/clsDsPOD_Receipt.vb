''' <summary>
''' Typed DataSet holding the single POD_Receipt table (clsDbPOD_Receipt.clsDtPOD_Receipt), as clsDsShipTo does for ShipTo.
''' clsDbPOD_Receipt fills it with SqlDataAdapter.Fill(ds, "POD_Receipt") and returns it.
''' </summary>
Friend Class clsDsPOD_Receipt
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "POD_Receipt"
        MyBase.Tables.Add(New clsDbPOD_Receipt.clsDtPOD_Receipt())
    End Sub

End Class
