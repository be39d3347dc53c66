''' <summary>
''' Base class that clsDbSupplierList inherits (clsDbSupplierList.9.vb). Its callers use no member of it.
''' </summary>
Friend Class clsDbObject
End Class
