Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports VelmeNex.StrataFrame.AddIns
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Host

''' <summary>
''' A try of the Business Object Mapper from behind the licence check: a sample solution (one VB
''' project "Sample" with CustomersBO and OrdersBO), a fresh store as DataSources("") holding the
''' meta-data profile Shop / database ShopDb / table Customers (cust_pk, cust_name, cust_since),
''' and the mapper window over the stand-in IDE, all on the IDE's one UI thread.
''' </summary>
Public NotInheritable Class MapperTry
    Implements IDisposable

    Public ReadOnly Folder As String
    Public ReadOnly Store As String
    Public ReadOnly Ide As Ide
    Public Mapper As PartialClassBuilderDialog
    ''' <summary>What each window that opened over the mapper showed (IdeHost.Describe).</summary>
    Public ReadOnly Windows As New List(Of String)
    Private ReadOnly Errors As New List(Of String)

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "sfmapper-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Folder, "Sample"))
        File.WriteAllText(Path.Combine(Folder, "Sample.sln"),
            "Project(""{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"") = ""Sample"", ""Sample\Sample.vbproj"", ""{11111111-1111-1111-1111-111111111111}""" & vbLf & "EndProject" & vbLf)
        File.WriteAllText(Path.Combine(Folder, "Sample", "Sample.vbproj"),
            "<Project xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><RootNamespace>Sample</RootNamespace></PropertyGroup>" &
            "<ItemGroup><Compile Include=""CustomersBO.vb"" /><Compile Include=""Data\OrdersBO.vb"" /><Compile Include=""Helper.vb"" /></ItemGroup></Project>")
        Directory.CreateDirectory(Path.Combine(Folder, "Sample", "Data"))
        File.WriteAllText(Path.Combine(Folder, "Sample", "CustomersBO.vb"),
            "Public Class CustomersBO" & vbLf & "    Inherits VelmeNex.StrataFrame.Business.BusinessLayer" & vbLf & "End Class" & vbLf)
        File.WriteAllText(Path.Combine(Folder, "Sample", "Data", "OrdersBO.vb"),
            "Namespace Data" & vbLf & "Public Class OrdersBO" & vbLf & "    Inherits VelmeNex.StrataFrame.Business.BusinessLayer" & vbLf & "End Class" & vbLf & "End Namespace" & vbLf)
        File.WriteAllText(Path.Combine(Folder, "Sample", "Helper.vb"), "Public Class Helper" & vbLf & "End Class" & vbLf)
        Store = StoreTestSupport.CreateStoreFolder()
        DataLayer.DataSources.Add(New SqlDataSourceItem("", "Data Source=" & Store & ";Initial Catalog=StrataFrame"))
        Sql("INSERT INTO DBEProfile (dbe_title, dbe_Category) VALUES ('Shop', 'Sales');" &
            "INSERT INTO DBEDatabases (db_dbe_pk, db_name) VALUES (1, 'ShopDb');" &
            "INSERT INTO DBETables (tbl_db_pk, tbl_name, tbl_schema) VALUES (1, 'Customers', 'dbo');" &
            "INSERT INTO DBEFields (fld_tbl_pk, fld_name, fld_desc, fld_type, fld_rank, fld_primarykey, fld_size) VALUES " &
            "(1, 'cust_pk', 'Key', 8, 1, 1, 4), (1, 'cust_name', 'Name', 12, 2, 0, 50), (1, 'cust_since', 'Since', 4, 3, 0, 8);")
        Ide = New Ide(Folder)
    End Sub

    Public ReadOnly Property ProjectFile As String
        Get
            Return Path.Combine(Folder, "Sample", "Sample.vbproj")
        End Get
    End Property

    ''' <summary>Runs statements on the store; answers the first value of the last one.</summary>
    Public Function Sql(ByVal Text As String) As Object
        Using Cn As New SqliteConnection("Data Source=" & Path.Combine(Store, "StrataFrame.db"))
            Cn.Open()
            Using Cmd As New SqliteCommand(Text, Cn)
                Return Cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Links the project to a new mapper project "Shop" (a DDT default) on this computer; answers its key.</summary>
    Public Function LinkProject() As Integer
        Sql("INSERT INTO DTEprojects (proj_name, proj_description, proj_structuretypedefault, proj_bodefaultdatabase, proj_bodefaultnamespace, proj_bodefaultschema, proj_connectionstring, proj_db2connstring, proj_oledbconnstring, proj_oracleconnstring) " &
            "VALUES ('Shop', '', 1, 'ShopDb', '', 'dbo', '', '', '', '')")
        Dim Pk As Integer = CInt(Sql("SELECT MAX(proj_pk) FROM DTEprojects"))
        Sql("INSERT INTO DTEproject_computer_tie (pct_proj_pk, pct_computername, pct_fullprojectpath) VALUES (" & Pk & ", '" & My.Computer.Name & "', '" & ProjectFile & "')")
        Return Pk
    End Function

    ''' <summary>Configures a class of the project on the Customers meta-data table; answers its key.</summary>
    Public Function ConfigureItem(ByVal ProjectPk As Integer, ByVal ClassName As String) As Integer
        Sql("INSERT INTO DTEproject_items (pitem_proj_pk, pitem_filename, pitem_classname, pitem_tablename, pitem_tableschema, pitem_database, pitem_namespace, pitem_structuretype, pitem_mdtablepk, pitem_primarykeydefinition, pitem_connstringoverride, pitem_sfdatabase, pitem_sftable) " &
            "VALUES (" & ProjectPk & ", '" & ClassName & ".Designer.*', '" & ClassName & "', 'Customers', 'dbo', 'ShopDb', '', 1, 1, '', '', '', '')")
        Return CInt(Sql("SELECT MAX(pitem_pk) FROM DTEproject_items"))
    End Function

    ''' <summary>
    ''' Runs the action on the UI thread; each window that opens meanwhile (message boxes, dialogs)
    ''' is described into Windows and given to the next answer, or closed when none is left. An
    ''' error window fails the try.
    ''' </summary>
    Public Sub Run(ByVal Action As Action, ParamArray Answers() As Action(Of Form))
        UiThread.Run(
            Sub()
                Dim Pending As New Queue(Of Action(Of Form))(Answers)
                Dim Seen As New HashSet(Of Form)
                Using Watch As New Timer With {.Interval = 50}
                    AddHandler Watch.Tick,
                        Sub()
                            For Each Window As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                If Not Window.Visible OrElse Window Is Mapper OrElse Window.GetType() Is GetType(Form) OrElse Not Seen.Add(Window) Then Continue For
                                Windows.Add(IdeHost.Describe(Window))
                                If TypeOf Window Is StrataFrame.Application.ApplicationErrorWindow Then Errors.Add(Windows.Last()) : Window.Close() : Continue For
                                ' Answered from the message queue, so the timer keeps ticking in the answer's own dialogs.
                                Dim Answer As Action(Of Form) = If(Pending.Count > 0, Pending.Dequeue(), Sub(F) F.Close())
                                Dim Answered As Form = Window
                                Window.BeginInvoke(New Action(Sub()
                                                                  Try
                                                                      Answer(Answered)
                                                                  Catch ex As Exception
                                                                      Errors.Add(ex.ToString())
                                                                      Answered.Close()
                                                                  End Try
                                                              End Sub))
                            Next
                        End Sub
                    Watch.Start()
                    Action()
                    Watch.Stop()
                End Using
            End Sub)
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
    End Sub

    ''' <summary>Opens the mapper as the add-in does behind the licence check and waits for its tree.</summary>
    Public Sub Open(ParamArray Answers() As Action(Of Form))
        Run(Sub()
                ' The package start registers the add-in's messages and hands the IDE to the framework's
                ' integration before any command runs.
                UI.Localization.RegisterEmbeddedXmlFile(GetType(AddInBasics).Assembly, "VelmeNex.StrataFrame.Messages_1033.XML")
                StrataFrame.Extensibility.ExtensibilityBasics.Initialize(Nothing, Forward.As(Of EnvDTE80.DTE2)(Ide))
                Mapper = New PartialClassBuilderDialog(Forward.As(Of EnvDTE80.DTE2)(Ide), Nothing)
                Mapper.Show()
                WaitFor(Function() Mapper.tvProjects.Nodes.Count > 0 AndAlso Not Mapper.pnlLoading.Visible)
            End Sub, Answers)
    End Sub

    ''' <summary>Keeps the message loop until the condition holds (at most 20 seconds).</summary>
    Public Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim Until As Date = Date.Now.AddSeconds(20)
        Do Until Condition() OrElse Date.Now > Until
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(Condition(), "timed out")
    End Sub

    ''' <summary>The tree node under the project node with the given text (the project node for Nothing).</summary>
    Public Function Node(ByVal Text As String) As TreeNode
        Dim Project As TreeNode = Mapper.tvProjects.Nodes(0).Nodes(0)
        If Text Is Nothing Then Return Project
        Return Project.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = Text)
    End Function

    ''' <summary>Selects the node as the user does, so the field list and buttons follow it.</summary>
    Public Sub SelectNode(ByVal Text As String)
        Run(Sub()
                Dim N As TreeNode = Node(Text)
                Mapper.tvProjects.SelectedNode = N
                Dim Handle As Reflection.MethodInfo = GetType(PartialClassBuilderDialog).GetMethod("tvProjects_AfterSelect", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Handle.Invoke(Mapper, New Object() {Mapper.tvProjects, New TreeViewEventArgs(N, TreeViewAction.ByMouse)})
            End Sub)
    End Sub

    ''' <summary>Selects the field list's row of that field, as a click does.</summary>
    Public Sub SelectField(ByVal Name As String)
        Run(Sub() Mapper.lvList.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(1).Text = Name).Selected = True)
    End Sub

    ''' <summary>The rows of the field list: name | type | serialized | custom | deleted | nulls | trim | read-only | key.</summary>
    Public Function FieldRows() As List(Of String)
        Return Mapper.lvList.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(s) s.Text))).ToList()
    End Function

    Public Shared Function Find(Of T As Control)(ByVal Window As Control, ByVal Name As String) As T
        Return CType(Window.Controls.Find(Name, True).Single(), T)
    End Function

    ''' <summary>Clicks the window's button of that name.</summary>
    Public Shared Sub Press(ByVal Window As Control, ByVal Name As String)
        Find(Of System.Windows.Forms.Button)(Window, Name).PerformClick()
    End Sub

    ''' <summary>Clicks the window's button showing that text (message windows name none).</summary>
    Public Shared Sub PressText(ByVal Window As Control, ByVal Text As String)
        Window.Controls.Cast(Of Control)().OfType(Of System.Windows.Forms.Button)().Single(Function(b) b.Text = Text).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Mapper IsNot Nothing Then UiThread.Run(Sub() Mapper.Dispose())
        Directory.Delete(Folder, True)
    End Sub

End Class
