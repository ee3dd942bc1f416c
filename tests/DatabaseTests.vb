''' <summary>
''' Checks that the shipped DWG_Search.db opens with the programs' connection string and holds
''' exactly the five tb tables, listed by name.
''' </summary>
Public Class DatabaseTests

    <Fact>
    Public Sub ShippedDatabase_OpensWithTheProgramsConnection_AndHoldsTheFiveTables()
        Dim dt As DataTable = Query(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DWG_Search.db"), "SELECT name FROM sqlite_master WHERE type = 'table' AND name LIKE 'tb%' ORDER BY name")

        Assert.Equal({"tbBlock_Definitions", "tbBlock_References", "tbFiles", "tbLayers", "tbTextItems"}, Column(dt, "name"))
    End Sub

End Class
