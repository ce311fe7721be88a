Imports VelmeNex.StrataFrame.Data

''' <summary>
''' Makes a design-time store in a new temporary folder, as the host deploys it, and makes it
''' the default data source. The tests that use the store share one collection, because the data
''' sources are shared.
''' </summary>
Public Module StoreTestSupport

    Public Const StoreCollection As String = "Design-time store"

    ''' <summary>Creates the store "StrataFrame.db" in a new folder through the host's store step; returns the folder.</summary>
    Public Function CreateStoreFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "sfstore-" & Guid.NewGuid().ToString("N"))
        VelmeNex.StrataFrame.Host.IdeHost.DeployStore(Folder)
        Return Folder
    End Function

    ''' <summary>A fresh store as DataSources(""), named the way the connection dialog names it.</summary>
    Public Sub UseNewStore()
        DataLayer.DataSources.Add(New SqlDataSourceItem("", "Data Source=" & CreateStoreFolder() & ";Initial Catalog=StrataFrame"))
    End Sub

End Module

<CollectionDefinition(StoreTestSupport.StoreCollection, DisableParallelization:=True)>
Public Class StoreCollectionDefinition
End Class
