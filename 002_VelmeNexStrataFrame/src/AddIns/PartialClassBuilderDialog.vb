' Hosts a Windows Forms dialog, running inside the Visual Studio automation model, that builds
' partial classes for business objects in solution projects. The constructor registers a default
' data source if none exists, builds the form, loads images, validates the connection, stores the
' DTE and add-in objects, sets message localization and attaches the list view sorter. Build
' progress is reported through events: each Raise_ method marshals to the UI thread when needed
' and calls the matching Invoke_ method, which raises the event. Primary keys are cached per
' business object name and per project, and solution, solution-item and misc-file events are
' subscribed through the DTE.
Imports System.ComponentModel
Imports System.Management
Imports EnvDTE
Imports EnvDTE80
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Business.Validation
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Messaging
Imports VelmeNex.StrataFrame.Resources
Imports VelmeNex.StrataFrame.UI
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Namespace AddIns
Partial Public Class PartialClassBuilderDialog
   Inherits StandardForm

#Region " Class Level Declares "

   ''' <summary>
   ''' Maps a business object name to its primary key; AddBOKey inserts or overwrites, so each name
   ''' holds one key.
   ''' </summary>
   Private _BusinessObjectPKs As New Dictionary(Of String, Integer)
   Private _ExpandedNodes As New List(Of EnvDTE.Project)
   Private _Index As Integer = 0
   ''' <summary>
   ''' Starts sorting ascending on column 1; it only takes effect once the constructor assigns it to
   ''' lvList.
   ''' </summary>
   Private _ListSorter As New ListViewColumnSorter(SortOrder.Ascending, 1)
   ''' <summary>
   ''' Keyed by the EnvDTE.Project object itself rather than its name; AddProjectKey inserts or
   ''' overwrites.
   ''' </summary>
   Private _ProjectPKs As New Dictionary(Of EnvDTE.Project, Integer)
   Private _Projects As New List(Of PartialClassBuilderVSProject)
   Private _SelectedNodeTag As New NodeInfo

#End Region

#Region " Controls "

#End Region

#Region " Constructors "

   ''' <summary>
   '''   Creates a new instance of the <c>PartialClassBuilderDialog</c>
   '''   class.
   ''' </summary>
   ''' <param name="DteObject">VS EnvDTE object.</param>
   ''' <param name="AddInObject">Add-In object.</param>
   Public Sub New(ByVal DteObject As DTE2, ByVal AddInObject As AddIn)
      MyBase.New()

      ' Adds a default source only when none is registered, so an existing configuration is kept;
      ' it runs before ValidateConnection so that call has a source to check.
      If DataLayer.DataSources.Count = 0 Then
         DataLayer.DataSources.Add(New SqlDataSourceItem("", "Server=10.10.0.4;Integrated Security=SSPI;"))
      End If

      InitializeComponent()

      ' _DTE and _AddIn are still unset while LoadImages and ValidateConnection run, because they
      ' are assigned only afterwards.
      LoadImages()
      ValidateConnection()

      Me._DTE = DteObject
      Me._AddIn = AddInObject

      Localization.MessageDataSourceKey = "StrataFrameInternal"
      Localization.MessageKeyType = MessageKeyDataType.Auto
      Localization.MessageLocaleID = 1033

      ' Once assigned, the list view orders its items through _ListSorter.
      Me.lvList.ListViewItemSorter = Me._ListSorter

   End Sub

#End Region

#Region " Events "

#Region " Class Specific "

#End Region

#Region " Event Invokers "

   ''' <summary>
   ''' Each Invoke_ method raises its event directly on the calling thread; the Raise_ methods below
   ''' call them only once they are on the UI thread.
   ''' </summary>
   Private Sub Invoke_BuildStarted()
      RaiseEvent BuildStarted()
   End Sub
   Private Sub Invoke_BuildingBOStarted(ByVal ClassName As String)
      RaiseEvent BuildingBOStarted(ClassName)
   End Sub
   Private Sub Invoke_BuildingProjectStarted(ByVal ProjectName As String)
      RaiseEvent BuildingProjectStarted(ProjectName)
   End Sub
   Private Sub Invoke_BuildingBOComplete(ByVal Results As PartialClassBuildResult)
      RaiseEvent BuildingBOComplete(Results)
   End Sub
   Private Sub Invoke_BuildingProjectCompleted(ByVal ProjectName As String)
      RaiseEvent BuildingProjectCompleted(ProjectName)
   End Sub
   Private Sub Invoke_BuildComplete()
      RaiseEvent BuildComplete()
   End Sub
   Private Sub Invoke_BuildWarning(ByVal Message As String)
      RaiseEvent BuildWarning(Message)
   End Sub
   Private Sub Invoke_BuildError(ByVal Message As String)
      RaiseEvent BuildError(Message)
   End Sub

#End Region

#Region " Event Raisers "

   ''' <summary>
   ''' Me.Invoke runs the delegate on the form's thread and blocks until the handlers return, so a
   ''' worker thread's build waits for the UI to process each event.
   ''' </summary>
   Private Sub Raise_BuildStarted()
      If Me.InvokeRequired Then
         ' No arguments are passed, so an empty object array is supplied.
         Me.Invoke(New Delegate_BuildStarted(AddressOf Invoke_BuildStarted), New Object() {})
      Else
         Invoke_BuildStarted()
      End If
   End Sub
   Private Sub Raise_BuildingBOStarted(ByVal ClassName As String)
      If Me.InvokeRequired Then
         ' The single argument is passed through Invoke's parameter array to the delegate.
         Me.Invoke(New Delegate_BuildingBOStarted(AddressOf Invoke_BuildingBOStarted), ClassName)
      Else
         Invoke_BuildingBOStarted(ClassName)
      End If
   End Sub
   Private Sub Raise_BuildingProjectStarted(ByVal ProjectName As String)
      If Me.InvokeRequired Then
         Me.Invoke(New Delegate_BuildingProjectStarted(AddressOf Invoke_BuildingProjectStarted), ProjectName)
      Else
         Invoke_BuildingProjectStarted(ProjectName)
      End If
   End Sub
   Private Sub Raise_BuildingBOComplete(ByVal Results As PartialClassBuildResult)
      If Me.InvokeRequired Then
         Me.Invoke(New Delegate_BuildingBOComplete(AddressOf Invoke_BuildingBOComplete), Results)
      Else
         Invoke_BuildingBOComplete(Results)
      End If
   End Sub
   Private Sub Raise_BuildingProjectCompleted(ByVal ProjectName As String)
      If Me.InvokeRequired Then
         Me.Invoke(New Delegate_BuildingProjectCompleted(AddressOf Invoke_BuildingProjectCompleted), ProjectName)
      Else
         Invoke_BuildingProjectCompleted(ProjectName)
      End If
   End Sub
   Private Sub Raise_BuildComplete()
      If Me.InvokeRequired Then
         Me.Invoke(New Delegate_BuildComplete(AddressOf Invoke_BuildComplete), New Object() {})
      Else
         Invoke_BuildComplete()
      End If
   End Sub
   Private Sub Raise_BuildWarning(ByVal Message As String)
      If Me.InvokeRequired Then
         Me.Invoke(New Delegate_BuildWarning(AddressOf Invoke_BuildWarning), Message)
      Else
         Invoke_BuildWarning(Message)
      End If
   End Sub
   Private Sub Raise_BuildError(ByVal Message As String)
      If Me.InvokeRequired Then
         Me.Invoke(New Delegate_BuildError(AddressOf Invoke_BuildError), Message)
      Else
         Invoke_BuildError(Message)
      End If
   End Sub

#End Region

#End Region

#Region " Methods & Functions "

   ''' <summary>
   ''' Upserts the key: for example, AddBOKey("Customer", 5) followed by AddBOKey("Customer", 7)
   ''' leaves "Customer" mapped to 7.
   ''' </summary>
   Private Sub AddBOKey(ByVal BOName As String, ByVal PrimaryKey As Integer)

      Try
         If Not Me._BusinessObjectPKs.ContainsKey(BOName) Then
            Me._BusinessObjectPKs.Add(BOName, PrimaryKey)
         Else
            Me._BusinessObjectPKs(BOName) = PrimaryKey
         End If
      Catch ex As Exception
         Me.ShowErrorDialog(ex)
      End Try

   End Sub

   Private Sub AddEditException(ByVal BOPK As Integer, ByVal FieldName As String)

      Try
         ' Takes the project from the selected node's parent Tag, so the selection must be a child
         ' of a project node; with no selection or no parent, the exception is caught and shown in
         ' the error dialog.
         Dim Prj As EnvDTE.Project = DirectCast(Me.tvProjects.SelectedNode.Parent.Tag, NodeInfo).Project
         Dim Language As CodeLanguage

         ' EndsWith is case-sensitive and any other ending falls back to VB, so "App.csproj" gives
         ' CSharp but "App.CSPROJ" gives VB.
         If Prj.FullName.EndsWith("vbproj") Then
            Language = CodeLanguage.VB
         ElseIf Prj.FullName.EndsWith("csproj") Then
            Language = CodeLanguage.CSharp
         Else
            Language = CodeLanguage.VB
         End If

         Using frmException As New PartialClassBuilderExceptionDialog(BOPK, FieldName, Language)

            ' The field list is reloaded only when the exception dialog returns OK; cancelling
            ' leaves it unchanged.
            If frmException.ShowDialog() = DialogResult.OK Then
               Me.PopulateFieldsList(BOPK)
            End If
         End Using
      Catch ex As Exception
         Me.ShowErrorDialog(ex)
      End Try

   End Sub

   ''' <summary>
   ''' Upserts the project's key, replacing any earlier value for the same project object.
   ''' </summary>
   Private Sub AddProjectKey(ByVal Prj As EnvDTE.Project, ByVal PrimaryKey As Integer)

      Try
         If Not Me._ProjectPKs.ContainsKey(Prj) Then
            Me._ProjectPKs.Add(Prj, PrimaryKey)
         Else
            Me._ProjectPKs(Prj) = PrimaryKey
         End If
      Catch ex As Exception
         Me.ShowErrorDialog(ex)
      End Try

   End Sub

   ''' <summary>
   ''' Each call adds another subscription, so calling it twice would run every handler twice per
   ''' event; if one AddHandler throws, the handlers already attached stay attached.
   ''' </summary>
   Private Sub AddSolutionHandlers()

      Try
         AddHandler Me._DTE.Events.SolutionEvents.AfterClosing, AddressOf SolutionEvents_AfterClosing

         AddHandler Me._DTE.Events.SolutionEvents.ProjectAdded, AddressOf SolutionEvents_ProjectAdded
         AddHandler Me._DTE.Events.SolutionEvents.ProjectRemoved, AddressOf SolutionEvents_ProjectRemoved
         AddHandler Me._DTE.Events.SolutionEvents.ProjectRenamed, AddressOf SolutionEvents_ProjectRenamed

         ' Covers items added, removed or renamed at solution level, outside any project.
         AddHandler Me._DTE.Events.SolutionItemsEvents.ItemAdded, AddressOf SolutionItemsEvents_ItemAdded
         AddHandler Me._DTE.Events.SolutionItemsEvents.ItemRemoved, AddressOf SolutionItemEvents_ItemRemoved
         AddHandler Me._DTE.Events.SolutionItemsEvents.ItemRenamed, AddressOf SolutionItemEvents_ItemRenamed

         ' Covers files opened outside the solution in the miscellaneous files collection.
         AddHandler Me._DTE.Events.MiscFilesEvents.ItemAdded, AddressOf MiscFilesEvents_ItemAdded
         AddHandler Me._DTE.Events.MiscFilesEvents.ItemRemoved, AddressOf MiscFilesEvents_ItemRemoved
         AddHandler Me._DTE.Events.MiscFilesEvents.ItemRenamed, AddressOf MiscFilesEvents_ItemRenamed
      Catch ex As Exception
         Me.ShowErrorDialog(ex)
      End Try

   End Sub

#End Region

End Class
End Namespace
