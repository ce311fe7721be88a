' Saves and reloads the mapper's business objects against the store, and checks the rules they
' apply before a save. The business objects cover projects, project items, computer ties and field
' exceptions. The constructor gives every test an empty store. SavedProject and NewItem build
' records that pass every rule, so each test changes only the value whose rule it checks. Results
' are read from Save's SaveUndoResult or from a fresh object filled back from the store. Items are
' tied to their project through ParentBusinessObject, and the tests rely on a saved item picking
' up that project's key and default namespace.
Imports VelmeNex.StrataFrame.AddIns
Imports VelmeNex.StrataFrame.Data

''' <summary>
''' The mapper's business objects on a store made from the schema file: saving, filling back and
''' the rules they check before a save.
''' </summary>
<Collection(StoreTestSupport.StoreCollection)>
Public Class BusinessObjectTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts on its own store; the
    ''' Collection attribute keeps these tests from running in parallel with others in the same
    ''' collection.
    ''' </summary>
    Public Sub New()
        StoreTestSupport.UseNewStore()
    End Sub

    ''' <summary>
    ''' Adds and saves a project with only a name and a default namespace. The save must succeed, so
    ''' callers can rely on the returned object carrying its new proj_pk. "Sales" is the namespace
    ''' that items later take over.
    ''' </summary>
    Private Shared Function SavedProject(ByVal Name As String) As DTEprojectsBO
        Dim Project As New DTEprojectsBO()
        Project.Add()
        Project.proj_name = Name
        Project.proj_bodefaultnamespace = "Sales"
        Assert.Equal(SaveUndoResult.Success, Project.Save())
        Return Project
    End Function

    ''' <summary>
    ''' A mapping of the Customers table (from the meta-data, the project's default structure) that
    ''' passes every rule but the ones a test changes.
    ''' </summary>
    Private Shared Function NewItem(ByVal Project As DTEprojectsBO, ByVal ClassName As String, ByVal FileName As String) As DTEproject_itemsBO
        ' The parent link is what gives the saved item its project's key and namespace, as
        ' AClassNameIsUniqueInItsProject checks.
        Dim Item As New DTEproject_itemsBO() With {.ParentBusinessObject = Project}
        Item.Add()
        Item.pitem_classname = ClassName
        ' The file name comes from the caller because it is one of the validated settings; the
        ' database, table and meta-data key are fixed so they pass.
        Item.pitem_filename = FileName
        Item.pitem_database = "Shop"
        Item.pitem_tablename = "Customers"
        Item.pitem_mdtablepk = 1
        Return Item
    End Function

    <Fact>
    Public Sub AProjectIsSavedAndFilledBack()
        ' Only the key is kept, so the values checked below must come from the store through
        ' FillByPrimaryKey, not from the row in memory.
        Dim Pk As Integer = SavedProject("Shop").proj_pk

        Dim Loaded As New DTEprojectsBO()
        Loaded.FillByPrimaryKey(Pk)
        Assert.Equal(1, Loaded.Count)
        Assert.Equal("Shop", Loaded.proj_name)
        ' The defaults of a new project were stored with it.
        Assert.Equal("dbo", Loaded.proj_bodefaultschema)
        Assert.Equal(1, Loaded.proj_structuretypedefault)

        Loaded.proj_description = "Orders and customers"
        ' The edited description is saved on the same object and then read back by GetAll on a
        ' fresh one; with one project in the store, its current row is that project.
        Assert.Equal(SaveUndoResult.Success, Loaded.Save())
        Dim Again As New DTEprojectsBO()
        Again.GetAll()
        Assert.Equal("Orders and customers", Again.proj_description)
    End Sub

    <Fact>
    Public Sub AProjectNeedsAName()
        Dim Project As New DTEprojectsBO()
        Project.Add()
        ' The project has no name, so validation refuses the save.
        Assert.Equal(SaveUndoResult.FailedValidation, Project.Save())
    End Sub

    <Fact>
    Public Sub AProjectNameIsUniqueButAProjectKeepsItsOwn()
        Dim First As DTEprojectsBO = SavedProject("Shop")
        Dim Second As New DTEprojectsBO()
        Second.Add()
        Second.proj_name = "Shop"
        ' GetProjectNameCount counts other projects with the same name. It gives 1 here because
        ' First already holds "Shop", so the save fails validation.
        Assert.Equal(1, Second.GetProjectNameCount())
        Assert.Equal(SaveUndoResult.FailedValidation, Second.Save())

        ' Saving the first project again does not count it against itself.
        First.proj_description = "Renamed nothing"
        Assert.Equal(0, First.GetProjectNameCount())
        Assert.Equal(SaveUndoResult.Success, First.Save())
    End Sub

    ''' <summary>
    ''' From the cases, the setting must end in ".*" with a real stem. "Customer.*" and
    ''' "Customer.Designer.*" pass. "*.*" (wildcard stem), ".*" (empty stem) and "Customer.vb" (no
    ''' wildcard extension) fail.
    ''' </summary>
    <Theory>
    <InlineData("Customer.*", SaveUndoResult.Success)>
    <InlineData("Customer.Designer.*", SaveUndoResult.Success)>
    <InlineData("*.*", SaveUndoResult.FailedValidation)>
    <InlineData(".*", SaveUndoResult.FailedValidation)>
    <InlineData("Customer.vb", SaveUndoResult.FailedValidation)>
    Public Sub TheFileNameSettingIsValidated(ByVal FileName As String, ByVal Expected As SaveUndoResult)
        Dim Item As DTEproject_itemsBO = NewItem(SavedProject("Shop"), "CustomerBO", FileName)
        Assert.Equal(Expected, Item.Save())
    End Sub

    ''' <summary>
    ''' A space or a leading digit in the class name fails the save, matching the identifier cases
    ''' in AddInBasicsTests.
    ''' </summary>
    <Theory>
    <InlineData("CustomerBO", SaveUndoResult.Success)>
    <InlineData("Customer BO", SaveUndoResult.FailedValidation)>
    <InlineData("1Customer", SaveUndoResult.FailedValidation)>
    Public Sub TheClassNameMustBeAValidName(ByVal ClassName As String, ByVal Expected As SaveUndoResult)
        Assert.Equal(Expected, NewItem(SavedProject("Shop"), ClassName, "Customer.*").Save())
    End Sub

    <Fact>
    Public Sub AClassNameIsUniqueInItsProject()
        Dim Project As DTEprojectsBO = SavedProject("Shop")
        Dim First As DTEproject_itemsBO = NewItem(Project, "CustomerBO", "Customer.*")
        Assert.Equal(SaveUndoResult.Success, First.Save())
        ' The item took its project's key and defaults.
        Assert.Equal(Project.proj_pk, First.pitem_proj_pk)
        Assert.Equal("Sales", First.pitem_namespace)
        ' The same class name in the same project fails even with a different file name, while a
        ' second project "Other" accepts it, so uniqueness is per project.
        Assert.Equal(SaveUndoResult.FailedValidation, NewItem(Project, "CustomerBO", "Customer2.*").Save())
        Assert.Equal(SaveUndoResult.Success, NewItem(SavedProject("Other"), "CustomerBO", "Customer.*").Save())
    End Sub

    <Fact>
    Public Sub AComputerTieIsFoundByTheProjectPath()
        Dim Project As DTEprojectsBO = SavedProject("Shop")
        Dim Tie As New DTEproject_computer_tieBO()
        Tie.NewRow()
        Tie.pct_proj_pk = Project.proj_pk
        ' This path is the one the lookups below match against, by pattern and by key.
        Tie.pct_fullprojectpath = "C:\Source\Shop\Shop.Business.vbproj"
        Tie.pct_computername = My.Computer.Name
        Assert.Equal(SaveUndoResult.Success, Tie.Save())

        ' GetProjectPKByName takes a LIKE pattern with %. The lowercase pattern still finds the
        ' tie in this store. A pattern that matches no tie answers -1.
        Assert.Equal(Project.proj_pk, New DTEproject_computer_tieBO().GetProjectPKByName("%\shop.business.vbproj"))
        Assert.Equal(-1, New DTEproject_computer_tieBO().GetProjectPKByName("%\Shop.UI.vbproj"))
        Dim Found As New DTEproject_computer_tieBO()
        ' The path matches no tie, so the tie is found through the project key given alongside it.
        Found.FillByProjectNameOrPK("C:\Source\Moved\Shop.vbproj", Project.proj_pk)
        Assert.Equal(Tie.pct_pk, Found.pct_pk)

        Dim Projects As New DTEprojectsBO()
        ' FillProjects takes several patterns; an empty entry next to a matching one still yields
        ' the Shop project.
        Projects.FillProjects(New String() {"", "%Shop.Business.vbproj"})
        Assert.Equal("Shop", Projects.proj_name)
    End Sub

    <Fact>
    Public Sub AnItemExceptionIsCreatedThenDeleted()
        Dim Item As DTEproject_itemsBO = NewItem(SavedProject("Shop"), "CustomerBO", "Customer.*")
        Assert.Equal(SaveUndoResult.Success, Item.Save())

        Dim Exceptions As New DTEproject_item_exceptionsBO()
        ' With no row yet for this item and field, GetOrCreateException starts a new one; the
        ' second call below loads the stored row instead, returning the same key.
        Exceptions.GetOrCreateException(Item.pitem_pk, "cust_name")
        Exceptions.piex_datatype = "System.String"
        Assert.Equal(SaveUndoResult.Success, Exceptions.Save())

        Dim Loaded As New DTEproject_item_exceptionsBO()
        Loaded.GetOrCreateException(Item.pitem_pk, "cust_name")
        Assert.Equal(Exceptions.piex_pk, Loaded.piex_pk)
        Assert.Equal("System.String", Loaded.piex_datatype)

        ' DeleteException answers True after removing the row, and the reload then finds no
        ' exceptions for the item.
        Assert.True(Loaded.DeleteException(Item.pitem_pk, "cust_name"))
        Loaded.GetExceptionsForProjectItem(Item.pitem_pk)
        Assert.Equal(0, Loaded.Count)
    End Sub

End Class
