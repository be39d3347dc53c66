''' <summary>
''' Typed DataSet holding the single SupplierList table (clsDbSupplierList.clsDtSupplierList), as clsDsShipTo does for ShipTo.
''' clsDbSupplierList fills it with SqlDataAdapter.Fill(ds, "SupplierList") and returns it.
''' </summary>
Friend Class clsDsSupplierList
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "SupplierList"
        MyBase.Tables.Add(New clsDbSupplierList.clsDtSupplierList())
    End Sub

End Class
