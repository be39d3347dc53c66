''' <summary>
''' Typed DataSet holding the single Supplier table (clsDbSupplier.clsDtSupplier), as clsDsShipTo does for ShipTo.
''' clsDbSupplier fills it with SqlDataAdapter.Fill(ds, "Supplier") and returns it.
''' </summary>
Friend Class clsDsSupplier
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "Supplier"
        MyBase.Tables.Add(New clsDbSupplier.clsDtSupplier())
    End Sub

End Class
