' Removes the add-in's commands from the IDE, forwards menu-command setup to a longer overload
' that takes the StrataFrame menu caption, and rebuilds the StrataFrame toolbox tabs.
' EnsureToolBoxItems drives the toolbox work. It gets the two toolbox services, clears the old
' items and tabs, then refills the tabs from lists built by loading framework assemblies from the
' common folder. Those lists come from GetToolboxItemsForAssembly, which turns component types
' into toolbox items and skips every full type name returned by GetListOfIgnoredTypes. All members
' are Shared and the constructor is private, so the button dictionary is one piece of state for
' the whole process.
Imports System.Runtime.InteropServices
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.CommandBars
Imports VelmeNex.StrataFrame.Application
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.Messaging
Imports Microsoft.VisualStudio.Shell.Interop

Namespace AddIns
    Partial Public NotInheritable Class MenuBasics

        'Other constants tied to the VS object model
        'Command groups
        Friend Const COMMAND_MENU_TEXT As String = "St&rataFrame"
        'Tab Names
        Private Const WINFORMS_TAB_NAME As String = "StrataFrame Controls & Components"
        ''' <summary>
        ''' Each tab name is used both to clear the old tab and to create the new one, so renaming a
        ''' constant means the tab under the previous name is no longer removed by this code.
        ''' </summary>
        Private Const WINFORMS_EXPANDED_TAB_NAME As String = "StrataFrame Expanded"
        Private Const DEV_EXPRESS_TAB_NAME As String = "StrataFrame DevExpress Wrapper"
        Private Const INFRAGISTICS_TAB_NAME As String = "StrataFrame Infragistics Wrapper"

        Private Shared _MenuIndex As Int32
        ''' <summary>
        ''' A Shared field, so every caller in the process reads and writes the same dictionary for
        ''' as long as the class is loaded.
        ''' </summary>
        Private Shared _CommandBarButtons As New Dictionary(Of String, CommandBarButton)

        ''' <summary>
        ''' Returns the live dictionary rather than a copy, so friend code that adds or removes
        ''' entries changes the shared state directly.
        ''' </summary>
        Friend Shared ReadOnly Property CommandBarButtons() As Dictionary(Of String, CommandBarButton)
            Get
                Return _CommandBarButtons
            End Get
        End Property

        ''' <summary>
        ''' Declares the OLE Automation routine that loads a picture file and hands back a picture
        ''' object as an IDispatch through oOut.
        ''' </summary>
        <DllImport("oleaut32.dll", EntryPoint:="OleLoadPictureFile")> _
        Private Shared Sub OleLoadPictureFile(ByVal varObj As Object, <MarshalAs(UnmanagedType.IDispatch)> ByRef oOut As Object)
        End Sub

        ''' <summary>
        ''' Membership is decided entirely by AddInManager.ValidCommands, so the string comparison
        ''' rules are whatever that collection's Contains uses.
        ''' </summary>
        Private Shared Function IsApprovedName(ByVal CommandName As String) As Boolean
            'This is an easy fix if there is a need for command renaming
            Return AddInManager.ValidCommands.Contains(CommandName)
        End Function

        ''' <summary>
        ''' Private so the class can only be used through its Shared members.
        ''' </summary>
        Private Sub New()
            'blank to keep this class from being instanciated
        End Sub

        ''' <summary>
        ''' Works in two passes: it first gathers the matching commands, then deletes them. Deleting
        ''' inside the indexed loop would shift the 1-based positions of the remaining commands, so
        ''' some would be skipped or the loop would run past Count.
        ''' </summary>
        Friend Shared Sub KillAllVelmeNexCommands(ByVal DteObject As DTE2)
            Dim c2 As Commands2 = Nothing
            Dim i As Int32
            Dim eCommand As Command = Nothing
            Dim delList As New List(Of Command)

            c2 = CType(DteObject.Commands, Commands2)

            'Cycle through all the commands in the IDE and select just the ones that
            'are tied to StrataFrame
            For i = 1 To c2.Count
                eCommand = c2.Item(i, -1)
                ' StartsWith is case-sensitive, so "VelmeNex.AddIn.Cmd" is collected while
                ' "velmenex.AddIn.Cmd" is left in place.
                If eCommand.Name.StartsWith("VelmeNex") Then
                    delList.Add(eCommand)
                End If
            Next

            'Delete all the commands tied to VelmeNex
            For Each eCommand In delList
                'We don't care if there is an exception thrown 
                Try
                    ' Each deletion has its own Try, so one command that refuses to delete does
                    ' not stop the rest from being removed.
                    eCommand.Delete()
                Catch ex As Exception
                    'Eat exceptions on this one
                End Try
            Next
        End Sub

        ''' <summary>
        ''' MenuItem is ByRef, so whatever popup the longer overload creates or finds is passed back
        ''' to the caller.
        ''' </summary>
        Friend Shared Sub EnsureMenuCommands(ByVal DteObject As DTE2, _
                                      ByVal AddInObject As EnvDTE.AddIn, _
                                      ByVal CommandName As String, _
                                      ByVal CommandButtonText As String, _
                                      ByVal CommandToolTip As String, _
                                      ByVal IconFileName As String, _
                                      ByVal SeparatorBefore As Boolean, _
                                      ByRef MenuItem As CommandBarPopup, _
                                      ByVal vs2010MenuImage As System.Drawing.Image)
            ' Supplies COMMAND_MENU_TEXT as the menu caption, and its ampersand marks the access
            ' key in the menu.
            EnsureMenuCommands(DteObject, AddInObject, CommandName, CommandButtonText, CommandToolTip, IconFileName, SeparatorBefore, MenuItem, COMMAND_MENU_TEXT, vs2010MenuImage)
        End Sub

        Friend Shared Sub EnsureToolBoxItems(ByVal DteObject As DTE2)
            ' The Using block disposes the wait window, and the Finally below hides it, on both
            ' the success path and the error path.
            Using wwin As New WaitWindow
                Try
                    Dim tbxService As System.Drawing.Design.IToolboxService
                    Dim tbService As IVsToolbox
                    Dim tbxItem As System.Drawing.Design.ToolboxItem

                    wwin.ShowInScreen = True
                    wwin.ShowWaitWindow("Creating StrataFrame Toolbox Tab", "Initializing...", MessagingCardinalPosition.Middle)

                    wwin.Message = "Aquiring Toolbox Services..."
                    ' If either service is not available, the cast yields Nothing and the first
                    ' call on it throws. The outer Catch then reports the error in a dialog
                    ' instead of rebuilding the toolbox.
                    tbService = CType(ExtensibilityBasics.CurrentVsServiceProvider.GetService(GetType(IVsToolbox)), IVsToolbox)
                    tbxService = CType(ExtensibilityBasics.CurrentVsServiceProvider.GetService(GetType(System.Drawing.Design.IToolboxService)), System.Drawing.Design.IToolboxService)

                    wwin.Message = "Removing Old Toolbox Items..."

                    'Remove items individually to prevent placeholders
                    For Each tbxItem In tbxService.GetToolboxItems(WINFORMS_TAB_NAME)
                        tbxService.RemoveToolboxItem(tbxItem)
                    Next

                    'Remove items individually to prevent placeholders
                    Try
                        ' The expanded and DevExpress removals each sit in their own Try, so a tab
                        ' that does not exist yet does not stop the rest of the rebuild.
                        For Each tbxItem In tbxService.GetToolboxItems(WINFORMS_EXPANDED_TAB_NAME)
                            tbxService.RemoveToolboxItem(tbxItem)
                        Next
                    Catch ex As Exception
                    End Try

                    Try
                        For Each tbxItem In tbxService.GetToolboxItems(DEV_EXPRESS_TAB_NAME)
                            tbxService.RemoveToolboxItem(tbxItem)
                        Next
                    Catch ex As Exception
                    End Try

                    ' Unlike the other three RemoveTab calls, this one is unguarded, so an
                    ' exception here jumps straight to the outer handler and no tab is recreated.
                    tbService.RemoveTab(WINFORMS_TAB_NAME)
                    Try
                        tbService.RemoveTab(WINFORMS_EXPANDED_TAB_NAME)
                    Catch ex As Exception
                    End Try
                    Try
                        tbService.RemoveTab(DEV_EXPRESS_TAB_NAME)
                    Catch ex As Exception
                    End Try
                    Try
                        tbService.RemoveTab(INFRAGISTICS_TAB_NAME)
                    Catch ex As Exception
                    End Try

                    ' The tab has to exist before items are added under its name. The same
                    ' add-then-fill order is used for every tab below.
                    tbService.AddTab(WINFORMS_TAB_NAME)

                    wwin.Message = "Adding New Toolbox Items..."

                    'add items individually to prevent placeholders
                    For Each tbxItem In CreateToolboxItemList()
                        ' No Try surrounds this loop, so one failing core item aborts the rebuild
                        ' through the outer handler. The DevExpress and Infragistics loops swallow
                        ' per-item failures instead.
                        tbxService.AddToolboxItem(tbxItem, WINFORMS_TAB_NAME)
                    Next

                    tbService.AddTab(WINFORMS_EXPANDED_TAB_NAME)
                    For Each tbxItem In CreateToolboxItemListExpanded()
                        tbxService.AddToolboxItem(tbxItem, WINFORMS_EXPANDED_TAB_NAME)
                    Next

                    Dim lstItems As List(Of System.Drawing.Design.ToolboxItem) = CreateToolBoxDevExpressItemList()
                    ' The tab is created only when the list has items, so a missing DevExpress
                    ' wrapper assembly (empty list) leaves no empty tab behind.
                    If lstItems.Count > 0 Then
                        tbService.AddTab(DEV_EXPRESS_TAB_NAME)
                        For Each tbxItem In lstItems
                            Try
                                tbxService.AddToolboxItem(tbxItem, DEV_EXPRESS_TAB_NAME)
                            Catch ex As Exception
                            End Try
                        Next
                    End If

                    ' Reuses lstItems for the Infragistics list under the same rule: no items
                    ' means no tab, and each item's add failure is ignored on its own.
                    lstItems = CreateToolBoxInfragisticsItemList()
                    If lstItems.Count > 0 Then
                        tbService.AddTab(INFRAGISTICS_TAB_NAME)
                        For Each tbxItem In lstItems
                            Try
                                tbxService.AddToolboxItem(tbxItem, INFRAGISTICS_TAB_NAME)
                            Catch ex As Exception
                            End Try
                        Next
                    End If

                    wwin.Message = "Toolbox Tab Creation Complete"
                    ' Keeps the completion message on screen for two seconds before the Finally
                    ' hides the wait window.
                    System.Threading.Thread.Sleep(2000)
                Catch ex As Exception
                    StrataFrameApplication.ShowRedExceptionDialog(ex)
                Finally
                    wwin.HideWaitWindow()
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Loads Base, Business, then UI, and items appear in that order. There is no Catch here,
        ''' so a missing core assembly propagates to EnsureToolBoxItems' handler.
        ''' </summary>
        Private Shared Function CreateToolboxItemList() As List(Of System.Drawing.Design.ToolboxItem)
            Dim tbItems As New List(Of System.Drawing.Design.ToolboxItem)
            Dim assembly As System.Reflection.Assembly

            'Load the UI assembly explictely so it is easer to manage
            assembly = System.Reflection.Assembly.LoadFile(GetBaseAssemblyName)
            tbItems.AddRange(GetToolboxItemsForAssembly(assembly))

            assembly = System.Reflection.Assembly.LoadFile(GetBusinessAssemblyName)
            tbItems.AddRange(GetToolboxItemsForAssembly(assembly))

            assembly = System.Reflection.Assembly.LoadFile(GetUiAssemblyName)
            tbItems.AddRange(GetToolboxItemsForAssembly(assembly))

            'Return the cast list of items
            Return tbItems
        End Function

        ''' <summary>
        ''' Builds the expanded tab's items from the one UI Expanded assembly. A load failure
        ''' likewise propagates to the caller's handler.
        ''' </summary>
        Private Shared Function CreateToolboxItemListExpanded() As List(Of System.Drawing.Design.ToolboxItem)
            Dim tbItems As New List(Of System.Drawing.Design.ToolboxItem)
            Dim assembly As System.Reflection.Assembly

            'Load the UI assembly explictely so it is easer to manage
            assembly = System.Reflection.Assembly.LoadFile(GetUiExpandedAssemblyName)
            tbItems.AddRange(GetToolboxItemsForAssembly(assembly))

            'Return the cast list of items
            Return tbItems
        End Function

        ''' <summary>
        ''' Returns an empty list when the wrapper assembly is absent or its types cannot load.
        ''' Because AddRange receives the whole array at once, a failure while scanning adds
        ''' nothing, so the caller never gets a partial list.
        ''' </summary>
        Private Shared Function CreateToolBoxDevExpressItemList() As List(Of System.Drawing.Design.ToolboxItem)
            Dim tbItems As New List(Of System.Drawing.Design.ToolboxItem)
            Dim assembly As System.Reflection.Assembly

            Try
                'Load the UI assembly explictely so it is easer to manage
                assembly = System.Reflection.Assembly.LoadFile(GetDevExpressAssemblyName)
                tbItems.AddRange(GetToolboxItemsForAssembly(assembly))
            Catch ex As Reflection.ReflectionTypeLoadException
                'Continue on like nothing bad happens.  DevExpress is not
                ' guarenteed to be loaded
            Catch ex As TypeLoadException
                'Continue on like nothing bad happens.  DevExpress is not
                ' guarenteed to be loaded
            Catch ex As System.IO.FileNotFoundException
                'Continue on like nothing bad happens.  DevExpress is not
                ' guarenteed to be loaded
            Catch ex As Exception
                ' Any other failure is shown to the user, but the function still returns the list,
                ' which is empty at that point, so the caller skips the tab.
                StrataFrameApplication.ShowRedExceptionDialog(ex)
            End Try

            'Return the cast list of items
            Return tbItems
        End Function

        ''' <summary>
        ''' Follows the same pattern as the DevExpress list: the three expected load failures are
        ''' silent, other errors show a dialog, and the result is empty on any failure.
        ''' </summary>
        Private Shared Function CreateToolBoxInfragisticsItemList() As List(Of System.Drawing.Design.ToolboxItem)
            Dim tbItems As New List(Of System.Drawing.Design.ToolboxItem)
            Dim assembly As System.Reflection.Assembly

            Try
                'Load the UI assembly explictely so it is easer to manage
                assembly = System.Reflection.Assembly.LoadFile(GetInfragisticsAssemblyName)
                tbItems.AddRange(GetToolboxItemsForAssembly(assembly))
            Catch ex As Reflection.ReflectionTypeLoadException
                'Continue on like nothing bad happens.  Infragistics is not
                ' guarenteed to be loaded
            Catch ex As TypeLoadException
                'Continue on like nothing bad happens.  Infragistics is not
                ' guarenteed to be loaded
            Catch ex As System.IO.FileNotFoundException
                'Continue on like nothing bad happens.  Infragistics is not
                ' guarenteed to be loaded
            Catch ex As Exception
                StrataFrameApplication.ShowRedExceptionDialog(ex)
            End Try

            'Return the cast list of items
            Return tbItems
        End Function

        ''' <summary>
        ''' Produces one toolbox item per type that implements IComponent and is not on the ignore
        ''' list. GetInterfaces includes interfaces inherited from base types, so a control deriving
        ''' from System.Windows.Forms.Control qualifies even if it declares no interfaces itself.
        ''' </summary>
        Private Shared Function GetToolboxItemsForAssembly(ByVal ContainingAssembly As System.Reflection.Assembly) As System.Drawing.Design.ToolboxItem()
            Dim itemList As New List(Of System.Drawing.Design.ToolboxItem)
            ' Ignored names are matched exactly against Type.FullName, so the check is
            ' case-sensitive and a nested type would need its reflection form such as
            ' "Outer+Inner".
            Dim ignoreList As List(Of String) = GetListOfIgnoredTypes()

            'Scan all exposed items that inherit from System.ComponentModel.IComponent
            For Each typ As Type In ContainingAssembly.GetTypes
                'Only add components that we haven't explictly excluded from showing up in the
                ' toolbox
                If Not ignoreList.Contains(typ.FullName) Then
                    For Each intrface As Type In typ.GetInterfaces
                        If intrface Is GetType(System.ComponentModel.IComponent) Then
                            'Pull the attributes
                            Dim attribList() As Object = typ.GetCustomAttributes(GetType(System.ComponentModel.ToolboxItemAttribute), True)
                            ' The attribute lookup includes base classes (inherit = True), and
                            ' only the first ToolboxItemAttribute found is used.
                            If attribList.Length > 0 Then
                                Dim attrib As System.ComponentModel.ToolboxItemAttribute = CType(attribList(0), System.ComponentModel.ToolboxItemAttribute)
                                'Only add the items that are not explictly marked as hidden in the toolbox
                                If Not attrib.ToolboxItemType Is Nothing Then
                                    ' Creates the custom ToolboxItem class the attribute names,
                                    ' which requires that class to have a parameterless
                                    ' constructor. Initialize then fills the item in from the
                                    ' component type.
                                    Dim itm As System.Drawing.Design.ToolboxItem = CType(Activator.CreateInstance(attrib.ToolboxItemType), System.Drawing.Design.ToolboxItem)
                                    itm.Initialize(typ)
                                    itemList.Add(itm)
                                End If
                            Else
                                itemList.Add(New System.Drawing.Design.ToolboxItem(typ))
                            End If

                            'found what we are looking for, don't need to keep looking
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Returns an array so the callers can pass the whole result to AddRange in one step.
            Return itemList.ToArray
        End Function

        Private Shared Function GetUiAssemblyName() As String
            ' The file name is appended to GetCommonFolder's value with no separator added here,
            ' so the path is valid only when that folder string already ends with one.
            Return ExtensibilityBasics.GetCommonFolder() & "VelmeNex StrataFrame UI.dll"
        End Function

        Private Shared Function GetUiExpandedAssemblyName() As String
            Return ExtensibilityBasics.GetCommonFolder() & "VelmeNex StrataFrame UI Expanded.dll"
        End Function

        Private Shared Function GetBusinessAssemblyName() As String
            Return ExtensibilityBasics.GetCommonFolder() & "VelmeNex StrataFrame Business.dll"
        End Function

        Private Shared Function GetBaseAssemblyName() As String
            Return ExtensibilityBasics.GetCommonFolder() & "VelmeNex StrataFrame Base.dll"
        End Function

        Private Shared Function GetDevExpressAssemblyName() As String
            ' The DevExpress tab is filled from this file. The tab name and the file name do not
            ' share wording, so both must be kept in step by hand.
            Return ExtensibilityBasics.GetCommonFolder() & "VelmeNex StrataFrame Inherited UI.dll"
        End Function

        Private Shared Function GetInfragisticsAssemblyName() As String
            Return ExtensibilityBasics.GetCommonFolder() & "VelmeNex StrataFrame Infragistics Wrapper.dll"
        End Function

        'Manually maintain this list, since it should be pretty static
        Private Shared Function GetListOfIgnoredTypes() As List(Of String)
            ' A new list is built on every call, and GetToolboxItemsForAssembly calls this once
            ' per assembly it scans. Entries must be full type names including the namespace.
            Dim li As New List(Of String)
            li.Add("VelmeNex.StrataFrame.AddIns.DTEApplicationData")
            li.Add("VelmeNex.StrataFrame.AddIns.DTEConnectionData")
            li.Add("VelmeNex.StrataFrame.AddIns.AddDTEMessageItem")
            li.Add("VelmeNex.StrataFrame.AddIns.DTEMessageItems")
            li.Add("VelmeNex.StrataFrame.AddIns.DTEMessageLanguages")
            li.Add("VelmeNex.StrataFrame.AddIns.DTEMessageProjects")
            li.Add("VelmeNex.StrataFrame.AddIns.DTEPreferencesBO")
            li.Add("VelmeNex.StrataFrame.AddIns.DTESharedSettingsData")
            li.Add("VelmeNex.StrataFrame.AddIns.PreferencesDialog")
            li.Add("VelmeNex.StrataFrame.Application.ApplicationErrorWindow")
            li.Add("VelmeNex.StrataFrame.Business.BusinessLayer")
            li.Add("VelmeNex.StrataFrame.Business.BusinessLayerBase")
            li.Add("VelmeNex.StrataFrame.Data.ApplicationConnectionSettingsPage")
            li.Add("VelmeNex.StrataFrame.Data.ConnectionReviewPage")
            li.Add("VelmeNex.StrataFrame.Data.ConnectionWizard")
            li.Add("VelmeNex.StrataFrame.Data.DBEShowApplicationConnectionStrings")
            li.Add("VelmeNex.StrataFrame.Data.GenericOLEDBConnectionPage")
            li.Add("VelmeNex.StrataFrame.Data.OracleConnectionPage")
            li.Add("VelmeNex.StrataFrame.Data.SharedSettingsWizard")
            li.Add("VelmeNex.StrataFrame.Data.SQLServerConnectionPage")
            li.Add("VelmeNex.StrataFrame.IO.Compression.PackageProgress")
            li.Add("VelmeNex.StrataFrame.Messaging.InfoBox")
            li.Add("VelmeNex.StrataFrame.Messaging.MessageForm")
            li.Add("VelmeNex.StrataFrame.Messaging.WaitWindowDialog")
            li.Add("VelmeNex.StrataFrame.UI.LanguageSelectionDialog")
            li.Add("VelmeNex.StrataFrame.UI.LocalizationTypeEditorDialog")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BaseForm")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BrowseDialogBase")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BrowseDialogInformationPanel")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BrowseDialogResultsStatusBar")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BrowseDialogSearchFieldsContainer")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BrowseDialogSearchToolStrip")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.BrowseDialogWindow")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.SoftCollisionDialog")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.StandardForm")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.TabPage")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.ThemeWindowBase")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.UserControl")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.WizardControlDesignerGoToPage")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.WizardNavigation")
            li.Add("VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage")

            Return li
        End Function

    End Class
End Namespace
