''' <summary>
''' Test helper: a new stand-in catalog, upgraded by the program's own upgrade and filled with screens-seed.sql.
''' </summary>
Public Module ScreensData
    Public Sub NewSeededCatalog()
        StandInDatabase.UseNewCatalog("screens")
        mdlUpgrade.DoUpgradeDatabase(g_strConnectionString, modDbUpgrade.GetUpgradeDatabase())
        Dim path = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ScreensData).Assembly.Location), "Screens", "screens-seed.sql")
        For Each line In IO.File.ReadAllLines(path)
            If line.StartsWith("INSERT") Then StandInDatabase.Execute(line)
        Next
    End Sub

    Public Function Scalar(sql As String) As Object
        Return StandInDatabase.Query(sql).Rows(0)(0)
    End Function
End Module

<CollectionDefinition("Screens", DisableParallelization:=True)>
Public Class ScreensCollection
End Class
