Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.CommandBars

Namespace AddIns
    Partial Public NotInheritable Class MenuBasics

        ''' <summary>
        ''' The name of the IDE's main menu command bar, which holds the top-level menus.
        ''' </summary>
        Private Const MAIN_MENU_BAR_NAME As String = "MenuBar"

#Region " Menu Commands "

        ''' <summary>
        ''' Adds one add-in command and its button to a top-level menu of the IDE.
        ''' On the first call for a menu (MenuItem Is Nothing) the top-level popup captioned
        ''' MenuCaption is found on the "MenuBar" command bar, or added to it, and handed back
        ''' through MenuItem; later calls pass that popup in again.
        ''' The command is added through Commands2.AddNamedCommand2 unless the IDE already knows
        ''' it under its full name, in which case that command is reused. Its button goes onto the
        ''' popup at the next _MenuIndex position (never past the end of the popup), starts a group
        ''' when SeparatorBefore is True, and is kept in CommandBarButtons under CommandName,
        ''' which QueryStatus reads.
        ''' IconFileName and MenuImage are accepted but not drawn: a button face needs an
        ''' IPictureDisp (stdole), which only COM picture conversion can make from a file or an
        ''' Image, so the buttons show their caption only.
        ''' </summary>
        ''' <param name="CommandName">The full command name, "&lt;add-in ProgID&gt;.&lt;short name&gt;"; the part after the last dot is the name given to AddNamedCommand2.</param>
        Friend Shared Sub EnsureMenuCommands(ByVal DteObject As DTE2, _
                                      ByVal AddInObject As EnvDTE.AddIn, _
                                      ByVal CommandName As String, _
                                      ByVal CommandButtonText As String, _
                                      ByVal CommandToolTip As String, _
                                      ByVal IconFileName As String, _
                                      ByVal SeparatorBefore As Boolean, _
                                      ByRef MenuItem As CommandBarPopup, _
                                      ByVal MenuCaption As String, _
                                      ByVal MenuImage As System.Drawing.Image)
            Dim c2 As Commands2 = CType(DteObject.Commands, Commands2)
            Dim eCommand As Command = Nothing
            Dim button As CommandBarButton
            Dim position As Int32

            ' The popup is looked up or created once per menu; the caller keeps it for later calls.
            If MenuItem Is Nothing Then
                MenuItem = GetTopLevelMenu(DteObject, MenuCaption)
            End If

            ' Reuse a command the IDE still holds (for example one that could not be deleted);
            ' Item throws when the name is unknown.
            Try
                eCommand = c2.Item(CommandName, -1)
            Catch ex As Exception
                eCommand = Nothing
            End Try

            If eCommand Is Nothing Then
                Dim contextGuids() As Object = New Object() {}
                eCommand = c2.AddNamedCommand2(AddInObject, _
                                               GetShortCommandName(CommandName), _
                                               CommandButtonText, _
                                               CommandToolTip, _
                                               True, _
                                               0, _
                                               contextGuids, _
                                               CInt(vsCommandStatus.vsCommandStatusSupported) + CInt(vsCommandStatus.vsCommandStatusEnabled), _
                                               CInt(vsCommandStyle.vsCommandStyleText), _
                                               vsCommandControlType.vsCommandControlTypeButton)
            End If

            ' Positions are 1-based. The index is shared by every menu this class fills, so it is
            ' kept within the popup's own count to append in call order.
            _MenuIndex += 1
            position = Math.Min(_MenuIndex, MenuItem.CommandBar.Controls.Count + 1)

            button = CType(eCommand.AddControl(MenuItem.CommandBar, position), CommandBarButton)
            button.BeginGroup = SeparatorBefore

            _CommandBarButtons(CommandName) = button
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Returns the top-level popup captioned MenuCaption on the IDE's main menu bar, adding it
        ''' (as a temporary control, rebuilt on each start) when there is none. Captions are
        ''' compared without their access-key ampersands and without regard to case.
        ''' </summary>
        Private Shared Function GetTopLevelMenu(ByVal DteObject As DTE2, ByVal MenuCaption As String) As CommandBarPopup
            Dim bars As CommandBars = CType(DteObject.CommandBars, CommandBars)
            ' Qualified: the project has its own CommandBar class (the menu-name resources).
            Dim menuBar As Microsoft.VisualStudio.CommandBars.CommandBar = bars.Item(MAIN_MENU_BAR_NAME)
            Dim ctrl As CommandBarControl
            Dim popup As CommandBarPopup
            Dim i As Int32

            For i = 1 To menuBar.Controls.Count
                ctrl = menuBar.Controls.Item(i)
                If TypeOf ctrl Is CommandBarPopup AndAlso _
                   String.Equals(ctrl.Caption.Replace("&", ""), MenuCaption.Replace("&", ""), StringComparison.OrdinalIgnoreCase) Then
                    Return CType(ctrl, CommandBarPopup)
                End If
            Next

            popup = CType(menuBar.Controls.Add(MsoControlType.msoControlPopup, Type.Missing, Type.Missing, Type.Missing, True), CommandBarPopup)
            popup.Caption = MenuCaption
            popup.Visible = True
            Return popup
        End Function

        ''' <summary>
        ''' The IDE names an add-in command "&lt;ProgID&gt;.&lt;name&gt;", so
        ''' "VelmeNex.StrataFrame.AddIns.AddInManager.LaunchMetaData" is added as "LaunchMetaData".
        ''' </summary>
        Private Shared Function GetShortCommandName(ByVal CommandName As String) As String
            Return CommandName.Substring(CommandName.LastIndexOf("."c) + 1)
        End Function

#End Region

    End Class
End Namespace
