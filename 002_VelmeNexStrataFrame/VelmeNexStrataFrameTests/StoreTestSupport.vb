Imports Mono.Data.Sqlite
Imports VelmeNex.StrataFrame.Data

''' <summary>
''' Makes a design-time store from the add-in's schema file in a new temporary folder and makes it
''' the default data source. The tests that use the store share one collection, because the data
''' sources are shared.
''' </summary>
Public Module StoreTestSupport

    Public Const StoreCollection As String = "Design-time store"

    ''' <summary>Creates the store "&lt;catalog&gt;.db" in a new folder; returns the folder.</summary>
    Public Function CreateStoreFolder(Optional ByVal Catalog As String = "StrataFrame") As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "sfstore-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim Schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StrataFrameStore.sql"))
        Using Cn As New SqliteConnection("Data Source=" & Path.Combine(Folder, Catalog & ".db"))
            Cn.Open()
            Using Cmd As New SqliteCommand(Schema, Cn)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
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
