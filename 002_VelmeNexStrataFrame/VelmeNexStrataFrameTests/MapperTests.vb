' Drives the business-object mapper dialog end to end through MapperTry. Each test seeds the store
' with project, item and exception rows by SQL, opens the mapper and clicks through it on the UI
' thread. It then checks both the tree icons and the stored rows. MapperTry.Run gives each window
' that opens to the next answer lambda in turn, so the answers after an action must follow the
' order in which the dialogs appear. A window with no answer left is closed. The last test skips
' the UI and feeds the mapper's field collection to both generators.
Imports System.Windows.Forms
Imports VelmeNex.StrataFrame.AddIns
Imports VelmeNex.StrataFrame.Data

''' <summary>
''' The Business Object Mapper, each step tried from behind the licence check on a sample solution
''' and a store (MapperTry), with the windows driven by code on the IDE's UI thread.
''' </summary>
<Collection(StoreTestSupport.StoreCollection)>
Public Class MapperTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own sample solution, store and
    ''' mapper window.
    ''' </summary>
    Private ReadOnly T As New MapperTry()

    ''' <summary>
    ''' Disposes the mapper window on the UI thread and deletes the temporary solution folder;
    ''' without it, folders and windows would pile up across tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        T.Dispose()
    End Sub

    <Fact>
    Public Sub OpenShowsProjectsAndBusinessObjectsWithTheirStates()
        ' LinkProject ties a new mapper project to this computer and the sample .vbproj, so the
        ' mapper shows the project as linked (box.png).
        Dim Pk As Integer = T.LinkProject()
        T.ConfigureItem(Pk, "CustomersBO")
        ' RenamedBO has a configuration but no class in the project, which makes it the orphan
        ' checked below.
        T.ConfigureItem(Pk, "RenamedBO")
        T.Open()

        Dim Project As TreeNode = T.Node(Nothing)
        Assert.Equal("Sample", Project.Text)
        Assert.Equal("box.png", Project.ImageKey)
        ' Sorted so tree order does not matter. CustomersBO shows table_sql.png because it is
        ' configured, while the unconfigured OrdersBO and the orphan both show
        ' table_sql_delete.png. Helper, which has no business base class, is not listed.
        Assert.Equal({"CustomersBO|table_sql.png", "OrdersBO|table_sql_delete.png", "RenamedBO|table_sql_delete.png"},
                     Project.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & "|" & n.ImageKey).OrderBy(Function(s) s).ToArray())
        ' The orphan (a configured class the project no longer has) gets no menu; OrdersBO can be configured.
        Assert.Null(T.Node("RenamedBO").ContextMenuStrip)
        Assert.Same(T.Mapper.cmsBOUnconfigured, T.Node("OrdersBO").ContextMenuStrip)
        ' The count includes the orphan, giving 3.
        Assert.Equal("3", T.Mapper.lblBOs.Text)
    End Sub

    <Fact>
    Public Sub LinkAProjectThroughTheProjectPicker()
        T.LinkProject()
        ' Removing the tie leaves the project in the store but unlinked from this computer, so the
        ' picker has exactly one project to offer.
        T.Sql("DELETE FROM DTEproject_computer_tie")
        T.Open()
        T.SelectNode(Nothing)
        ' The lambda answers the picker once it opens; choosing its only row and pressing OK
        ' recreates the tie for this computer and path.
        T.Run(Sub() T.Mapper.cmsi_puc_Configure.PerformClick(),
              Sub(W)
                  Dim Picker = CType(W, PartialClassBuilderProjectPicker)
                  Picker.lvProjects.Items(0).Selected = True
                  Picker.cmdOK.PerformClick()
              End Sub)

        Assert.Equal("box.png", T.Node(Nothing).ImageKey)
        ' SQLite's || joins the computer name and path, so one comparison checks both.
        Assert.Equal(My.Computer.Name & "|" & T.ProjectFile, T.Sql("SELECT pct_computername || '|' || pct_fullprojectpath FROM DTEproject_computer_tie WHERE pct_proj_pk = 1"))
    End Sub

    <Fact>
    Public Sub CreateEditAndDeleteAMapperProject()
        ' The store has no mapper project yet, so the project node starts unlinked.
        T.Open()
        T.SelectNode(Nothing)
        ' Create: the picker's Add opens the project dialog, and the new project is linked at once.
        T.Run(Sub() T.Mapper.cmdProperties.PerformClick(),
              Sub(W) CType(W, PartialClassBuilderProjectPicker).cmdAdd.PerformClick(),
              Sub(W)
                  Dim Dialog = CType(W, PartialClassBuilderProjectDialog)
                  Dialog.txtProjectName.Text = "Warehouse"
                  MapperTry.Press(W, "cmdOK")
              End Sub)
        Assert.Equal("box.png", T.Node(Nothing).ImageKey)
        ' The new project's single tie row gives its key for the checks below.
        Dim Pk As Object = T.Sql("SELECT pct_proj_pk FROM DTEproject_computer_tie")

        ' Edit through the project's properties.
        T.SelectNode(Nothing)
        T.Run(Sub() T.Mapper.cmsi_pc_Properties.PerformClick(),
              Sub(W)
                  Dim Dialog = CType(W, PartialClassBuilderProjectDialog)
                  Dialog.txtProjectName.Text = "Depot"
                  MapperTry.Press(W, "cmdOK")
              End Sub)
        ' The rename updates the same project row rather than adding one.
        Assert.Equal("Depot", T.Sql("SELECT proj_name FROM DTEprojects WHERE proj_pk = " & Pk.ToString()))

        ' Delete in the picker.
        T.Run(Sub() T.Mapper.cmdProperties.PerformClick(),
              Sub(W)
                  Dim Picker = CType(W, PartialClassBuilderProjectPicker)
                  Picker.lvProjects.Items(0).Selected = True
                  Picker.cmdDelete.PerformClick()
                  ' Delete removes the row from the picker's list at once; Cancel then only closes
                  ' the picker, and the delete has already reached the store.
                  Assert.Equal(0, Picker.lvProjects.Items.Count)
                  Picker.cmdCancel.PerformClick()
              End Sub)
        ' SQLite returns COUNT(*) as a Long, hence 0L.
        Assert.Equal(0L, T.Sql("SELECT COUNT(*) FROM DTEprojects"))
    End Sub

    <Fact>
    Public Sub ConfigureABusinessObjectFromAnOrphan()
        ' The orphan's row is reused for OrdersBO instead of creating a new configuration.
        Dim Orphan As Integer = T.ConfigureItem(T.LinkProject(), "RenamedBO")
        T.Open()
        T.SelectNode("OrdersBO")
        ' The first window asks how to configure the class; "Choose Existing" leads to the picker
        ' of orphaned configurations, answered next.
        T.Run(Sub() T.Mapper.cmsi_bouc_Configure.PerformClick(),
              Sub(W) MapperTry.PressText(W, "Choose Existing"),
              Sub(W)
                  Dim Picker = CType(W, PartialClassBuilderBOPicker)
                  Picker.lvBOs.Items(0).Selected = True
                  MapperTry.Press(W, "cmdOK")
              End Sub)

        ' The orphan's row now holds OrdersBO and the matching Designer file name.
        Assert.Equal("OrdersBO|OrdersBO.Designer.*", T.Sql("SELECT pitem_classname || '|' || pitem_filename FROM DTEproject_items WHERE pitem_pk = " & Orphan))
        Assert.Equal("table_sql.png", T.Node("OrdersBO").ImageKey)
        ' With RenamedBO no longer an orphan its node is gone, leaving the two real classes.
        Assert.Equal(2, T.Node(Nothing).Nodes.Count)
    End Sub

    <Fact>
    Public Sub ChooseTheSourceTableFromTheMetaData()
        T.LinkProject()
        T.Open()
        T.SelectNode("CustomersBO")
        T.Run(Sub() T.Mapper.cmsi_bouc_Configure.PerformClick(),
              Sub(W)
                  ' The meta-data dialog that cmdSource opens is answered by the next lambda while
                  ' this one waits, so by the next line the table field already shows Customers.
                  MapperTry.Press(W, "cmdSource")
                  Assert.Equal("Customers", CType(W, PartialClassBuilderBODialog).tdWindow.Items("tdiTable").Value)
                  MapperTry.Press(W, "cmdOK")
              End Sub,
              Sub(W)
                  Dim Tables = CType(W, PartialClassBuilderMetaDataDialog).tvTables
                  ' The tree nests category, profile, database and schema-qualified table,
                  ' matching the rows MapperTry seeded.
                  Assert.Equal("Sales/Shop/ShopDb/dbo.Customers", Tables.Nodes(0).Nodes(0).Text & "/" & Tables.Nodes(0).Nodes(0).Nodes(0).Text & "/" &
                               Tables.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Text & "/" & Tables.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Nodes(0).Text)
                  Tables.SelectedNode = Tables.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Nodes(0)
                  MapperTry.Press(W, "cmdOK")
              End Sub)

        ' The item now records structure type 1 and meta-data table key 1, with the table name,
        ' schema and database copied from the chosen table.
        Assert.Equal("CustomersBO|1|1|Customers|dbo|ShopDb", T.Sql("SELECT pitem_classname || '|' || pitem_structuretype || '|' || pitem_mdtablepk || '|' || pitem_tablename || '|' || pitem_tableschema || '|' || pitem_database FROM DTEproject_items"))
        Assert.Equal("table_sql.png", T.Node("CustomersBO").ImageKey)
    End Sub

    <Fact>
    Public Sub OverrideThePrimaryKey()
        Dim Item As Integer = T.ConfigureItem(T.LinkProject(), "CustomersBO")
        T.Open()
        T.SelectNode("CustomersBO")
        T.Run(Sub() T.Mapper.cmsi_boc_properties.PerformClick(),
              Sub(W)
                  Dim Dialog = CType(W, PartialClassBuilderBODialog)
                  Dialog.chkOverridePK.Checked = True
                  ' With the override ticked, cmdOverridePK opens the key dialog answered next,
                  ' and its result lands in txtOverridePK.
                  MapperTry.Press(W, "cmdOverridePK")
                  Assert.Equal("cust_pk, cust_since", Dialog.txtOverridePK.Text)
                  MapperTry.Press(W, "cmdOK")
              End Sub,
              Sub(W)
                  ' With the override on and no key defined yet, no field is a key until ticked.
                  Dim Fields = CType(W, PartialClassBuilderOverridePkDialog).tvFields
                  Assert.Equal({0, 0, 0}, Fields.Nodes.Cast(Of TreeNode)().Select(Function(n) n.StateImageIndex).ToArray())
                  ' StateImageIndex 1 is the ticked state; ticking nodes 0 and 2 selects cust_pk
                  ' and cust_since and leaves cust_name out.
                  Fields.Nodes(0).StateImageIndex = 1
                  Fields.Nodes(2).StateImageIndex = 1
                  MapperTry.Press(W, "cmdOK")
              End Sub)

        ' pitem_overridepk stores 1 for on, next to the comma-separated key definition.
        Assert.Equal("1|cust_pk, cust_since", T.Sql("SELECT pitem_overridepk || '|' || pitem_primarykeydefinition FROM DTEproject_items WHERE pitem_pk = " & Item))
        T.SelectNode("CustomersBO")
        ' After reselecting, the list marks both chosen fields with key1.png, so the override
        ' replaced the meta-data's single key.
        Assert.Equal({"cust_pk", "cust_since"}, T.Mapper.lvList.Items.Cast(Of ListViewItem)().Where(Function(i) i.ImageKey = "key1.png").Select(Function(i) i.SubItems(1).Text).ToArray())
    End Sub

    <Fact>
    Public Sub CustomizeAFieldAndClearItAgain()
        Dim Item As Integer = T.ConfigureItem(T.LinkProject(), "CustomersBO")
        T.Sql("INSERT INTO DTEPreferences (pref_SolutionName) VALUES ('Sample')")
        T.Open()
        T.SelectNode("CustomersBO")
        ' cmdCustomize acts on the selected field row, so the row must be selected first.
        T.SelectField("cust_name")
        ' The three answers follow the order of the windows: the exception dialog, then the type
        ' finder from cmdBrowseDataType, then the key window from cmdSecurityKeyBrowse.
        T.Run(Sub() T.Mapper.cmdCustomize.PerformClick(),
              Sub(W)
                  Dim Dialog = CType(W, PartialClassBuilderExceptionDialog)
                  Dialog.chkReadOnly.Checked = True
                  MapperTry.Press(W, "cmdBrowseDataType")
                  MapperTry.Press(W, "cmdSecurityKeyBrowse")
                  Assert.Equal("System.Text.StringBuilder|Customers.Edit", Dialog.txtDataType.Text & "|" & Dialog.txtSecurityKey.Text)
                  MapperTry.Press(W, "cmdOK")
              End Sub,
              Sub(W)
                  Dim Finder = CType(W, PartialClassTypeFinder)
                  Finder.txtSearch.Text = "Text.StringBuilder"
                  Finder.cmdSearch.PerformClick()
                  ' The result row is found by its Tag, the full type name, rather than by its
                  ' displayed text.
                  Finder.lvEnums.Items.Cast(Of ListViewItem)().Single(Function(i) CStr(i.Tag) = "System.Text.StringBuilder").Selected = True
                  MapperTry.Press(W, "cmdOK")
              End Sub,
              Sub(W)
                  MapperTry.Find(Of TextBox)(W, "txtKey").Text = "Customers.Edit"
                  MapperTry.Press(W, "cmdOK")
              End Sub)

        ' The ticked read-only box is stored as 1 beside the chosen type and security key.
        Assert.Equal("cust_name|System.Text.StringBuilder|1|Customers.Edit", T.Sql("SELECT piex_fieldname || '|' || piex_datatype || '|' || piex_readonly || '|' || piex_securitykey FROM DTEproject_item_exceptions WHERE piex_pitem_pk = " & Item))
        ' The row shows the new type, "yes" for read-only and the security key in its last column.
        Assert.Contains("cust_name|System.Text.StringBuilder|no|no|no|Do Not Allow Nulls|None|yes|Customers.Edit", T.FieldRows())

        ' Re-opened and OK'd without a change, a stored alternate for NULL stays as it is.
        T.Sql("UPDATE DTEproject_item_exceptions SET piex_allownulls = 2, piex_nullvalue = '""(none)""'")
        T.SelectField("cust_name")
        T.Run(Sub() T.Mapper.cmdCustomize.PerformClick(), Sub(W) MapperTry.Press(W, "cmdOK"))
        ' Allow-nulls 2 and the quoted alternate survive an OK with no edits.
        Assert.Equal("2|""(none)""", T.Sql("SELECT piex_allownulls || '|' || piex_nullvalue FROM DTEproject_item_exceptions"))

        T.SelectField("cust_name")
        ' Clearing opens no window, so Run gets no answers; the exception row is deleted and the
        ' field goes back to the meta-data's System.String.
        T.Run(Sub() T.Mapper.cmdClearCustomize.PerformClick())
        Assert.Equal(0L, T.Sql("SELECT COUNT(*) FROM DTEproject_item_exceptions"))
        Assert.Contains("cust_name|System.String|no|no|no|Do Not Allow Nulls|None|no|", T.FieldRows())
    End Sub

    <Fact>
    Public Sub TheCustomizeWizardSetsTheCheckedFields()
        T.ConfigureItem(T.LinkProject(), "CustomersBO")
        T.Open()
        T.SelectNode("CustomersBO")
        T.Run(Sub() T.Mapper.cmdWizard.PerformClick(),
              Sub(W)
                  Dim Wizard = CType(W, PartialClassBuilderCustomizeWizard)
                  Wizard.tvItems.SelectedNode = Wizard.tvItems.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "CustomersBO")
                  ' cmdCheck ticks the fields of the selected business object, so the read-only
                  ' setting reaches all three.
                  Wizard.cmdCheck.PerformClick()
                  Wizard.chkSetReadOnly.Checked = True
                  Wizard.chkReadOnly.Checked = True
                  ' Apply writes an exception row for each ticked field; a confirmation then
                  ' appears and is answered Yes by the second lambda.
                  Wizard.cmdApply.PerformClick()
                  Wizard.Close()
              End Sub,
              Sub(W) MapperTry.PressText(W, "Yes"))

        ' group_concat over the sorted subquery lists the three read-only field names in order.
        Assert.Equal("cust_name,cust_pk,cust_since", T.Sql("SELECT group_concat(piex_fieldname) FROM (SELECT piex_fieldname FROM DTEproject_item_exceptions WHERE piex_readonly = 1 ORDER BY 1)"))
        Assert.All(T.FieldRows(), Sub(Row) Assert.Contains("|yes|", Row))
    End Sub

    <Fact>
    Public Sub DeleteTheConfigurationOfABusinessObjectAndOfAProject()
        T.ConfigureItem(T.LinkProject(), "CustomersBO")
        T.Open()
        T.SelectNode("CustomersBO")
        ' Deleting a business object's configuration removes its item row, but the class stays in
        ' the tree with the unconfigured icon.
        T.Run(Sub() T.Mapper.cmdDeleteConfiguration.PerformClick(), Sub(W) MapperTry.PressText(W, "Yes"))
        Assert.Equal(0L, T.Sql("SELECT COUNT(*) FROM DTEproject_items"))
        Assert.Equal("table_sql_delete.png", T.Node("CustomersBO").ImageKey)

        T.SelectNode(Nothing)
        ' With the project node selected, the same button deletes the project row, and the node
        ' switches to box_delete.png.
        T.Run(Sub() T.Mapper.cmdDeleteConfiguration.PerformClick(), Sub(W) MapperTry.PressText(W, "Yes"))
        Assert.Equal(0L, T.Sql("SELECT COUNT(*) FROM DTEprojects"))
        Assert.Equal("box_delete.png", T.Node(Nothing).ImageKey)
    End Sub

    ''' <summary>The partial class's parameters for the configured CustomersBO, its fields read by the mapper.</summary>
    Private Shared Function CustomersParameters(ByVal Item As Integer, ByVal Language As System.Management.CodeLanguage) As Business.Builders.PartialClassBuildParameters
        ' BuildFieldsCollection reads the item's fields from the meta-data and its stored
        ' exceptions, so the generators see what the mapper saved.
        Return New Business.Builders.PartialClassBuildParameters With {
            .ClassName = "CustomersBO", .NamespaceName = "", .Database = "ShopDb", .TableName = "Customers", .TableSchema = "dbo",
            .InitialCode = "", .Language = Language, .NativeDbType = GetType(SqlDbType),
            .Fields = PartialClassBuilderDialog.BuildFieldsCollection(Item)}
    End Function

    <Fact>
    Public Sub FieldsFromTheMetaDataAndTheGeneratedPartialClasses()
        Dim Item As Integer = T.ConfigureItem(T.LinkProject(), "CustomersBO")
        ' cust_name gets serialized 1, allow-nulls 2 with the alternate "(none)" and trim 3.
        ' cust_since gets allow-nulls 1 and read-only 1. These are the codes behind the outputs
        ' asserted below.
        T.Sql("INSERT INTO DTEproject_item_exceptions (piex_pitem_pk, piex_fieldname, piex_serialized, piex_allownulls, piex_trimoption, piex_readonly, piex_nullvalue, piex_customcode, piex_securitykey, piex_datatype, piex_FieldDescription, piex_FieldPropertyName) " &
              "VALUES (" & Item & ", 'cust_name', 1, 2, 3, 0, '""(none)""', '', '', '', '', ''), (" & Item & ", 'cust_since', 0, 1, 0, 1, '', '', '', '', '', '')")
        ' Each language gets its own parameters object from CustomersParameters, so neither run
        ' sees the other's Language.
        Dim VB As String = New Business.Builders.PartialClassCodeGeneratorVB(CustomersParameters(Item, System.Management.CodeLanguage.VB)).GeneratePartialClass()
        Dim CS As String = New Business.Builders.PartialClassCodeGeneratorCS(CustomersParameters(Item, System.Management.CodeLanguage.CSharp)).GeneratePartialClass()
        ' The meta-data's key, types (the last column closing the list) and lengths; cust_name
        ' serialized and returning its alternate on null, cust_since read-only and a nullable generic.
        Assert.Contains(vbCrLf & "New DataColumn(""cust_since"", GetType(System.DateTime))}" & vbCrLf & "End Function", VB)
        Assert.Contains(vbCrLf & "new DataColumn(""cust_since"", typeof(System.DateTime))};" & vbCrLf & "}", CS)
        Assert.Contains("_FieldLengths.Add(""cust_name"", 50)", VB)
        Assert.Contains("Me.BinaryFormatter.Serialize(loStream, value)", VB)
        Assert.Contains("Return ""(none)""", VB)
        Assert.Contains("Public ReadOnly Property [cust_since]() As Nullable(Of System.DateTime)", VB)
        ' The key list holds only cust_pk, the one field the meta-data marks as primary key.
        Assert.Contains("new string[] {""cust_pk""}", CS)
        Assert.Contains("return ""(none)"";", CS)
    End Sub

End Class
