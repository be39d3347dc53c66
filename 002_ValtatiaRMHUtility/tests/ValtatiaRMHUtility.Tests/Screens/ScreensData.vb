''' <summary>
''' Test helper: a new stand-in catalog, upgraded by the program's own upgrade and filled with screens-seed.sql.
''' </summary>
Public Module ScreensData
    Public Sub NewSeededCatalog()
        StandInDatabase.UseNewCatalog("screens")
        mdlUpgrade.DoUpgradeDatabase(g_strConnectionString, modDbUpgrade.GetUpgradeDatabase())
        Using reader As New IO.StreamReader(GetType(ScreensData).Assembly.GetManifestResourceStream("screens-seed.sql"))
            For Each line In reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If Not line.StartsWith("--") Then StandInDatabase.Execute(line)
            Next
        End Using
    End Sub

    Public Function Scalar(sql As String) As Object
        Return StandInDatabase.Query(sql).Rows(0)(0)
    End Function
End Module
