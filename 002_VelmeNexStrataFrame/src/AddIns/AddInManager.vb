' Hosts an IDE add-in that places a set of design-time tools into the Visual Studio automation
' model. On a startup connection, OnConnection picks a message locale from the current culture,
' registers embedded message XML files, configures the design-time database connection and
' rebuilds the menu commands; a UI-setup connection only ensures the toolbox items. Failures met
' along the way are collected in _Errors and shown one by one at the end of OnConnection.
' OnStartupComplete then offers to recreate the toolbox and subscribes to solution-opened events,
' which apply saved theme and display preferences; OnDisconnection drops that subscription. The
' host calls QueryStatus and Exec with the command name strings defined at the top, and both rely
' on _DTE and _AddIn, which OnConnection captures.
Option Strict On
Imports EnvDTE
Imports EnvDTE80
Imports Extensibility
Imports System.Runtime.InteropServices
Imports VelmeNex.StrataFrame.Messaging
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.UI.Windows.Forms
Imports VelmeNex.StrataFrame.UI
Imports VelmeNex.StrataFrame.Data
Imports VelmeNex.StrataFrame.Application
Imports VelmeNex.StrataFrame.Strings
Imports System.Windows
Imports System.Reflection

Namespace AddIns
    '''<summary>The object for implementing an Add-in.</summary>
    '''<seealso class='IDTExtensibility2' />
    Public Class AddInManager
        Implements IDTExtensibility2
        Implements IDTCommandTarget

#Region "Commands"
        ''' <summary>
        ''' Each command is described by a group of constants: a full name, a tooltip, a button
        ''' caption and an icon file name. QueryStatus and Exec match the name with String.Equals,
        ''' which is ordinal and case-sensitive, so the host must pass it back exactly as written
        ''' here. In the captions, "&amp;" marks the menu access key.
        ''' </summary>
        Private Const THEME_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.LaunchThemeEditor"
        Private Const THEME_COMMAND_TOOLTIP As String = "Create custom themes for your application."
        Private Const THEME_COMMAND_BUTTON_TEXT As String = "&Application Theme Editor"
        Private Const THEME_ICON_FILENAME As String = "Theme_Editor"

        ''' <summary>
        ''' The Business Object Mapper command is the only one in this class whose Exec branch keeps
        ''' a modeless window open, tracked in _BomWindow. QueryStatus and Exec both gate it on the
        ''' open solution having at least one project.
        ''' </summary>
        Private Const PCB_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.LaunchPartialClassBuilder"
        Private Const PCB_COMMAND_TOOLTIP As String = "Strong types the properties for Business Objects"
        Private Const PCB_COMMAND_BUTTON_TEXT As String = "&Business Object Mapper"
        Private Const PCB_ICON_FILENAME As String = "partial_builder"

        Private Const MD_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.LaunchMetaData"
        Private Const MD_COMMAND_TOOLTIP As String = "StrataFrame Database Deployment Toolkit"
        Private Const MD_COMMAND_BUTTON_TEXT As String = "&Database Deployment Toolkit"
        Private Const MD_ICON_FILENAME As String = "database_toolkit"

        Private Const SECURITY_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.LaunchSecurityEditor"
        Private Const SECURITY_COMMAND_TOOLTIP As String = "StrataFrame Role Based Security Editor"
        Private Const SECURITY_COMMAND_BUTTON_TEXT As String = "&Role Based Security Editor"
        Private Const SECURITY_ICON_FILENAME As String = "security_editor"

        ''' <summary>
        ''' Exec dispatches on this exact string, so a change here must stay consistent with
        ''' whatever name the host stored for the command when it was created.
        ''' </summary>
        Private Const MSG_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.LauchMessaging"
        Private Const MSG_COMMAND_TOOLTIP As String = "StrataFrame Massaging Editor"
        ''' <summary>
        ''' In the caption, "&amp;&amp;" shows one literal ampersand and "&amp;L" sets the access
        ''' key, so the menu reads "Localization &amp; Messaging Editor".
        ''' </summary>
        Private Const MSG_COMMAND_BUTTON_TEXT As String = "&Localization && Messaging Editor"
        Private Const MSG_ICON_FILENAME As String = "localization"

        ''' <summary>
        ''' Thread-safe-event, DataRow-wrapper and create-properties commands get menu entries only
        ''' when the registry checks in OnConnection report the extra add-in as installed.
        ''' </summary>
        Private Const TSE_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.CreateThreadSafeEvent"
        Private Const TSE_COMMAND_TOOLTIP As String = "Creates the Delegate, Invoke, and Raise methods for the selected event"
        Private Const TSE_COMMAND_BUTTON_TEXT As String = "Create Thread Safe Event"
        Private Const TSE_ICON_FILENAME As String = ""

        Private Const PREF_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.Preferences"
        Private Const PREF_COMMAND_TOOLTIP As String = "StrataFrame Solution Preferences"
        Private Const PREF_COMMAND_BUTTON_TEXT As String = "Solution &Preferences"
        Private Const PREF_ICON_FILENAME As String = "preferences"

        Private Const DBC_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.DatabaseConnection"
        Private Const DBC_COMMAND_TOOLTIP As String = "StrataFrame Database Connection"
        Private Const DBC_COMMAND_BUTTON_TEXT As String = "Database &Connection..."
        Private Const DBC_ICON_FILENAME As String = "database_connection"

        ''' <summary>
        ''' This caption is also the value HandleButtonClicked compares against, case-insensitively,
        ''' to recognise the adornment toggle button. No icon constant exists for this command.
        ''' </summary>
        Private Const SA_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ShowHideAdornments"
        Private Const SA_COMMAND_TOOLTIP As String = "Shows or Hides the icon on controls to show if they are configured for localization."
        Private Const SA_COMMAND_BUTTON_TEXT As String = "&Show Localized Controls"

        Private Const DRW_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.CreateDataRowWrapper"
        Private Const DRW_COMMAND_TOOLTIP As String = "Creates a wrapper for the a datarow which creates properties to strong-type the data."
        Private Const DRW_COMMAND_BUTTON_TEXT As String = "Create DataRow Wrapper"
        Private Const DRW_ICON_FILENAME As String = ""

        Private Const COPY_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.CopyrightAddIn"
        Private Const COPY_COMMAND_TOOLTIP As String = "Opens the Copyright AddIn dialog to allow you to add a copyright to the top of all source code files."
        Private Const COPY_COMMAND_BUTTON_TEXT As String = "Copyright AddIn"
        Private Const COPY_ICON_FILENAME As String = ""

        Private Const ACT_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.Activate"
        Private Const ACT_COMMAND_TOOLTIP As String = "Activates or Deactivates StrataFrame components"
        Private Const ACT_COMMAND_BUTTON_TEXT As String = "License &Information"
        Private Const ACT_ICON_FILENAME As String = "certificate"

        Private Const VER_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.VersionForm"
        Private Const VER_COMMAND_TOOLTIP As String = "Provides the current version information of the loaded StrataFrame assemblies."
        Private Const VER_COMMAND_BUTTON_TEXT As String = "Version..."
        Private Const VER_ICON_FILENAME As String = "version"

        Private Const TBI_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ToolBoxItems"
        Private Const TBI_COMMAND_TOOLTIP As String = "Adds the StrataFrame WinForms and WebForms items to the toolbox"
        Private Const TBI_COMMAND_BUTTON_TEXT As String = "Create StrataFrame &Toolbox Tab"
        Private Const TBI_ICON_FILENAME As String = "toolbox"

        Private Const CREATE_PROPS_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.CreateProperties"
        Private Const CREATE_PROPS_TOOLTIP As String = "Create properties from a selection of private variables"
        Private Const CREATE_PROPS_BUTTON_TEXT As String = "Create Properties"
        Private Const CREATE_PROPS_ICON_FILENAME As String = ""

        ''' <summary>
        ''' The six ICustomSerializable commands come in two sets of three. The first set passes
        ''' True to the generator in Exec and the "No SerializationHelper Update" set passes False.
        ''' </summary>
        Private Const CUSTOM_SERIALIZE_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ImplementICustomSerializable"
        Private Const CUSTOM_SERIALIZE_TOOLTIP As String = "Generate code required to implement ICustomSerializable (will not override or be overridable if inherited)"
        Private Const CUSTOM_SERIALIZE_BUTTON_TEXT As String = "Implement ICustomSerializable"
        Private Const CUSTOM_SERIALIZE_ICON_FILENAME As String = ""

        Private Const CUSTOM_SERIALIZE_OVERRIDABLE_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ImplementICustomSerializable_Overridable"
        Private Const CUSTOM_SERIALIZE_OVERRIDABLE_TOOLTIP As String = "Generate code required to implement ICustomSerializable as overridable"
        Private Const CUSTOM_SERIALIZE_OVERRIDABLE_BUTTON_TEXT As String = "Implement ICustomSerializable - Overridable"
        Private Const CUSTOM_SERIALIZE_OVERRIDABLE_ICON_FILENAME As String = ""

        Private Const CUSTOM_SERIALIZE_OVERRIDE_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ImplementICustomSerializable_Override"
        Private Const CUSTOM_SERIALIZE_OVERRIDE_TOOLTIP As String = "Generate code required to override ICustomSerializable.  Must inherit from a class that has ICustomSerializable implement as overridable."
        Private Const CUSTOM_SERIALIZE_OVERRIDE_BUTTON_TEXT As String = "Implement ICustomSerializable - Override"
        Private Const CUSTOM_SERIALIZE_OVERRIDE_ICON_FILENAME As String = ""

        Private Const CUSTOM_SERIALIZE_NO_GUID_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ImplementICustomSerializable_NoGuid"
        Private Const CUSTOM_SERIALIZE_NO_GUID_TOOLTIP As String = "Generate code required to implement ICustomSerializable (will not override or be overridable if inherited) Does not update the SerializationHelper file."
        Private Const CUSTOM_SERIALIZE_NO_GUID_BUTTON_TEXT As String = "Implement ICustomSerializable - No SerializationHelper Update"
        Private Const CUSTOM_SERIALIZE_NO_GUID_ICON_FILENAME As String = ""

        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ImplementICustomSerializable_Overridable_NoGuid"
        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_TOOLTIP As String = "Generate code required to implement ICustomSerializable as overridable. Does not update the SerializationHelper file."
        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_BUTTON_TEXT As String = "Implement ICustomSerializable - Overridable - No SerializationHelper Update"
        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_ICON_FILENAME As String = ""

        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_COMMAND_NAME As String = "VelmeNex.StrataFrame.AddIns.AddInManager.ImplementICustomSerializable_Override_NoGuid"
        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_TOOLTIP As String = "Generate code required to override ICustomSerializable.  Must inherit from a class that has ICustomSerializable implement as overridable. Does not update the SerializationHelper file."
        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_BUTTON_TEXT As String = "Implement ICustomSerializable - Override - No SerializationHelper Update"
        Private Const CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_ICON_FILENAME As String = ""
#End Region


        ''' <summary>
        ''' The automation root, captured in OnConnection and used by almost every other member, so
        ''' nothing here works before OnConnection has run.
        ''' </summary>
        Private _DTE As DTE2
        ''' <summary>
        ''' The add-in instance given by the host, passed on when menu commands and the mapper
        ''' dialog are created.
        ''' </summary>
        Private _AddIn As AddIn
        Private _Command As Command
        Private _Commands As Commands2
        ''' <summary>
        ''' The single open Business Object Mapper window, or Nothing. Exec reuses it while it is
        ''' open and BomWindow_FormClosed clears it when it closes.
        ''' </summary>
        Private _BomWindow As StandardForm

        ''' <summary>
        ''' Exceptions collected during setup so that one failing step does not stop the others.
        ''' OnConnection shows each one in an error window after setup finishes.
        ''' </summary>
        Private _Errors As New List(Of Exception)
        ''' <summary>
        ''' A field holds the SolutionEvents object so the Opened subscription lives as long as this
        ''' add-in; in the automation model an event source that is only held locally can be
        ''' collected and stop raising events.
        ''' </summary>
        Private _SolutionEvents As SolutionEvents

        ''' <summary>
        ''' Implements the OnConnection method of the IDTExtensibility2 interface. Receives notification
        ''' that the Add-in is being loaded.
        ''' </summary>
        ''' <param name="application">Root object of the host application.</param>
        ''' <param name="connectMode">Describes how the Add-in is being loaded.</param>
        ''' <param name="addInInst">Object representing this Add-in.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='IDTExtensibility2' />
        Public Sub OnConnection(ByVal application As _
                    Object, ByVal connectMode As ext_ConnectMode, _
                    ByVal addInInst As Object, ByRef custom As Array) Implements _
                    IDTExtensibility2.OnConnection

            ' mfCom starts as the full path of the Common Program Files folder, passed through
            ' StringBasics.AddBS. The startup branch appends a subfolder and then loads assemblies
            ' from it.
            Dim mfCom As String = IO.Path.GetFullPath(StringBasics.AddBS(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)))

            ' The outer Try catches anything the inner Try blocks do not, such as a failed
            ' assembly load. That case skips every later step and shows only the one exception,
            ' not the _Errors list.
            Try
                Dim mnu As Microsoft.VisualStudio.CommandBars.CommandBarPopup = Nothing
                Dim mnuPracticeStudio As Microsoft.VisualStudio.CommandBars.CommandBarPopup = Nothing
                ' The host hands over untyped objects, and under Option Strict they must be cast
                ' explicitly. A wrong type throws InvalidCastException into the outer catch.
                _DTE = CType(application, DTE2)
                _AddIn = CType(addInInst, AddIn)

                ' UI-setup mode only ensures the toolbox items. Startup mode does all other setup.
                ' Any other connect mode skips both branches and goes straight to showing
                ' collected errors.
                If connectMode = ext_ConnectMode.ext_cm_UISetup Then

                    ' ensure Tool Box items
                    Try
                        ' A toolbox failure is recorded rather than rethrown, so the error loop
                        ' below still runs and reports it.
                        EnsureToolBoxItems(_DTE)
                    Catch ex As Exception
                        _Errors.Add(New Exception("An error occurred while configuring the StrataFrame Toolbox items.", ex))
                    End Try

                ElseIf connectMode = ext_ConnectMode.ext_cm_Startup Then
                    ' Appending the subfolder changes mfCom for every LoadFile call below. Those
                    ' calls expect the DLLs in this exact folder, and a missing file throws into
                    ' the outer catch.
                    mfCom += "VelmeNex\StrataFrame\"

                    ' Maps the current culture's LCID to one of the locales that has a message
                    ' file, so regional variants share a parent locale. For example, a culture
                    ' with LCID 2070 selects 1046 and 3079 selects 1031. Any LCID not listed falls
                    ' to the default.
                    Select Case Globalization.CultureInfo.CurrentCulture.LCID
                        Case 1031, 3079
                            ' German
                            UI.Localization.MessageLocaleID = 1031
                        Case 1036, 3084
                            ' French
                            UI.Localization.MessageLocaleID = 1036
                        Case 1040
                            ' Italian
                            UI.Localization.MessageLocaleID = 1040
                        Case 1045
                            ' Polish
                            UI.Localization.MessageLocaleID = 1045
                        Case 1046, 2070
                            ' Brazil
                            UI.Localization.MessageLocaleID = 1046
                        Case 2058, 11274
                            ' Mexico/Argentina
                            UI.Localization.MessageLocaleID = 2058
                        Case 1055
                            ' Turkish
                            UI.Localization.MessageLocaleID = 1055
                        Case 3082
                            ' Spanish
                            UI.Localization.MessageLocaleID = 3082
                        Case 1049
                            ' Russian
                            UI.Localization.MessageLocaleID = 1049
                        Case 1030
                            ' Denmark
                            UI.Localization.MessageLocaleID = 1030
                        Case 1032
                            ' Greek
                            UI.Localization.MessageLocaleID = 1032
                        Case 1043, 2067
                            ' Dutch
                            UI.Localization.MessageLocaleID = 1043
                        Case 1029
                            ' Czech
                            UI.Localization.MessageLocaleID = 1029
                        Case 2052
                            ' Chinese - PRC
                            UI.Localization.MessageLocaleID = 2052
                        Case 3076
                            ' Chinese - Hong Kong
                            UI.Localization.MessageLocaleID = 3076
                        ' &H409 is 1033 in decimal, the same number as the Messages_1033 file
                        ' registered from this add-in's own assembly just below.
                        Case Else
                            ' default to English
                            UI.Localization.MessageLocaleID = &H409
                    End Select

                    ' This add-in's own message file is registered before the three external
                    ' assemblies' files.
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.GetExecutingAssembly(), "VelmeNex.StrataFrame.Messages_1033.XML")

                    ' StrataFrame Base Messages
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1031.XML")
                    ' Each of the three assemblies below registers the same sixteen locale files
                    ' in the same order. A new locale in the Select above needs a matching line in
                    ' each block, or its messages would come only from whichever files do exist.
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1033.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1036.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1040.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1046.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1049.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_2058.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1030.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1032.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1043.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1029.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_2052.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_3076.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_3082.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1055.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Base.dll"), "VelmeNex.StrataFrame.Messages_1045.XML")

                    ' StrataFrame Business Messages
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1031.XML")
                    ' Same locale list as the block above, loaded from the second assembly in
                    ' mfCom.
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1033.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1036.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1040.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1046.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1049.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_2058.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1030.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1032.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1043.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1029.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_2052.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_3076.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_3082.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1055.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame Business.dll"), "VelmeNex.StrataFrame.Messages_1045.XML")

                    ' StrataFrame UI Messages
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1031.XML")
                    ' Same locale list again, from the third assembly. All three must load before
                    ' SetDataSources and the menu building run, because a LoadFile failure ends
                    ' the startup branch.
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1033.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1036.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1040.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1046.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1049.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_2058.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1030.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1032.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1043.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1029.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_2052.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_3076.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_3082.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1055.XML")
                    UI.Localization.RegisterEmbeddedXmlFile(System.Reflection.Assembly.LoadFile(mfCom & "VelmeNex StrataFrame UI.dll"), "VelmeNex.StrataFrame.Messages_1045.XML")

                    ' Configure the Data Sources
                    SetDataSources()

                    ' One Try covers the whole menu build, so an exception from any single
                    ' EnsureMenuCommands call stops all later menu items and is recorded as one
                    ' menu error.
                    Try
                        ' kill ALL commands
                        KillAllVelmeNexCommands(_DTE)

#Region "Create Menu Bar Commands"
                        ' Partial Builder
                        EnsureMenuCommands(_DTE, _AddIn, PCB_COMMAND_NAME, PCB_COMMAND_BUTTON_TEXT, PCB_COMMAND_TOOLTIP, PCB_ICON_FILENAME, False, mnu, My.Resources.Builder_16)

                        ' Meta Data Deployment
                        EnsureMenuCommands(_DTE, _AddIn, MD_COMMAND_NAME, MD_COMMAND_BUTTON_TEXT, MD_COMMAND_TOOLTIP, MD_ICON_FILENAME, False, mnu, My.Resources.DDT_16)

                        ' Locailzation & Messaging
                        EnsureMenuCommands(_DTE, _AddIn, MSG_COMMAND_NAME, MSG_COMMAND_BUTTON_TEXT, MSG_COMMAND_TOOLTIP, MSG_ICON_FILENAME, False, mnu, My.Resources.Chat_16)

                        ' Role Based Security Editor
                        EnsureMenuCommands(_DTE, _AddIn, SECURITY_COMMAND_NAME, SECURITY_COMMAND_BUTTON_TEXT, SECURITY_COMMAND_TOOLTIP, SECURITY_ICON_FILENAME, False, mnu, My.Resources.Security_16)

                        ' The thread-safe-event group needs both registry checks to pass. If only
                        ' IsCustomAddInInstalled is true, no commands from this group are created.
                        If RegistryBasics.IsCustomAddInInstalled() Then
                            ' beginGroup is True only for the first command added in this group
                            ' and is reset to False after it. The three optional commands then sit
                            ' together behind one group start.
                            Dim beginGroup As Boolean = True

                            If RegistryBasics.IsThreadSafeEventInstalled Then
                                EnsureMenuCommands(_DTE, _AddIn, TSE_COMMAND_NAME, TSE_COMMAND_BUTTON_TEXT, TSE_COMMAND_TOOLTIP, TSE_ICON_FILENAME, beginGroup, mnu, Nothing)
                                beginGroup = False
                                EnsureMenuCommands(_DTE, _AddIn, DRW_COMMAND_NAME, DRW_COMMAND_BUTTON_TEXT, DRW_COMMAND_TOOLTIP, DRW_ICON_FILENAME, beginGroup, mnu, Nothing)
                                EnsureMenuCommands(_DTE, _AddIn, CREATE_PROPS_COMMAND_NAME, CREATE_PROPS_BUTTON_TEXT, CREATE_PROPS_TOOLTIP, CREATE_PROPS_ICON_FILENAME, beginGroup, mnu, Nothing)
                            End If

                        End If

                        ' Internal Developer commands to implement ICustomSerializable
                        If RegistryBasics.IsVelmeNexDeveloper() Then
                            ' These commands go into mnuPracticeStudio with an extra "PracticeStudio"
                            ' argument, unlike the main menu items. Passing True here and at the
                            ' first NO_GUID call starts two groups of three.
                            EnsureMenuCommands(_DTE, _AddIn, CUSTOM_SERIALIZE_COMMAND_NAME, CUSTOM_SERIALIZE_BUTTON_TEXT, CUSTOM_SERIALIZE_TOOLTIP, CUSTOM_SERIALIZE_ICON_FILENAME, True, mnuPracticeStudio, "PracticeStudio", Nothing)
                            ' These developer-only commands appear only when IsVelmeNexDeveloper
                            ' is true, and QueryStatus enables their buttons only while a document
                            ' is active.
                            EnsureMenuCommands(_DTE, _AddIn, CUSTOM_SERIALIZE_OVERRIDABLE_COMMAND_NAME, CUSTOM_SERIALIZE_OVERRIDABLE_BUTTON_TEXT, CUSTOM_SERIALIZE_OVERRIDABLE_TOOLTIP, CUSTOM_SERIALIZE_OVERRIDABLE_ICON_FILENAME, False, mnuPracticeStudio, "PracticeStudio", Nothing)
                            EnsureMenuCommands(_DTE, _AddIn, CUSTOM_SERIALIZE_OVERRIDE_COMMAND_NAME, CUSTOM_SERIALIZE_OVERRIDE_BUTTON_TEXT, CUSTOM_SERIALIZE_OVERRIDE_TOOLTIP, CUSTOM_SERIALIZE_OVERRIDE_ICON_FILENAME, False, mnuPracticeStudio, "PracticeStudio", Nothing)

                            ' True here starts the second set of three, the variants that pass
                            ' False to the generator in Exec.
                            EnsureMenuCommands(_DTE, _AddIn, CUSTOM_SERIALIZE_NO_GUID_COMMAND_NAME, CUSTOM_SERIALIZE_NO_GUID_BUTTON_TEXT, CUSTOM_SERIALIZE_NO_GUID_TOOLTIP, CUSTOM_SERIALIZE_NO_GUID_ICON_FILENAME, True, mnuPracticeStudio, "PracticeStudio", Nothing)
                            EnsureMenuCommands(_DTE, _AddIn, CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_COMMAND_NAME, CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_BUTTON_TEXT, CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_TOOLTIP, CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_ICON_FILENAME, False, mnuPracticeStudio, "PracticeStudio", Nothing)
                            EnsureMenuCommands(_DTE, _AddIn, CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_COMMAND_NAME, CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_BUTTON_TEXT, CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_TOOLTIP, CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_ICON_FILENAME, False, mnuPracticeStudio, "PracticeStudio", Nothing)
                        End If

                        ' Application Theme
                        EnsureMenuCommands(_DTE, _AddIn, THEME_COMMAND_NAME, THEME_COMMAND_BUTTON_TEXT, THEME_COMMAND_TOOLTIP, THEME_ICON_FILENAME, True, mnu, My.Resources.AppThemeEditor_16)

                        ' Data base connection
                        EnsureMenuCommands(_DTE, _AddIn, DBC_COMMAND_NAME, DBC_COMMAND_BUTTON_TEXT, DBC_COMMAND_TOOLTIP, DBC_ICON_FILENAME, True, mnu, My.Resources.Database_Connect_16)

                        ' Preferences
                        EnsureMenuCommands(_DTE, _AddIn, PREF_COMMAND_NAME, PREF_COMMAND_BUTTON_TEXT, PREF_COMMAND_TOOLTIP, PREF_ICON_FILENAME, False, mnu, My.Resources.Settings_16)

                        ' Ensure Toolbar Tab
                        EnsureMenuCommands(_DTE, _AddIn, TBI_COMMAND_NAME, TBI_COMMAND_BUTTON_TEXT, TBI_COMMAND_TOOLTIP, TBI_ICON_FILENAME, False, mnu, My.Resources.Toolbox_16)

                        ' Activation
                        EnsureMenuCommands(_DTE, _AddIn, ACT_COMMAND_NAME, ACT_COMMAND_BUTTON_TEXT, ACT_COMMAND_TOOLTIP, ACT_ICON_FILENAME, True, mnu, My.Resources.License_16)

                        ' Version Information
                        EnsureMenuCommands(_DTE, _AddIn, VER_COMMAND_NAME, VER_COMMAND_BUTTON_TEXT, VER_COMMAND_TOOLTIP, VER_ICON_FILENAME, False, mnu, My.Resources.Version_16)
#End Region
                    Catch ex As Exception
                        ' Wraps the original exception as InnerException so the error window can
                        ' show both the step that failed and the real cause.
                        _Errors.Add(New Exception("An error occurred while building the StrataFrame menu.", ex))
                    End Try

                End If

                ' The collected errors are shown modally one after another, so the host waits
                ' until the user dismisses each window. Close is called before Dispose on each
                ' form.
                For Each itm As Exception In _Errors
                    Dim errForm As New ApplicationErrorWindow(itm)
                    errForm.ShowDialog()
                    errForm.Close()
                    errForm.Dispose()
                Next
            Catch ex As Exception
                ' This handler only sees exceptions that escaped the inner Try blocks, and it
                ' shows that one exception in the same error window.
                Dim errForm As New ApplicationErrorWindow(ex)
                errForm.ShowDialog()
                errForm.Close()
                errForm.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Offers to rebuild the toolbox once after an install has set the InstallUpdated registry
        ''' value. A missing value reads as "True", so the prompt appears. A value Boolean.Parse
        ''' cannot read, which accepts only true or false in any letter case, throws
        ''' FormatException.
        ''' </summary>
        Private Sub CheckForToolboxUpdate()
            Dim reg As New Win32.RegistryRepository
            ' clear decides whether InstallUpdated is reset to "False". Only the No answer keeps
            ' it, so the prompt returns on the next startup.
            Dim clear As Boolean = True

            reg.RegistryKey = "HKEY_LOCAL_MACHINE\SOFTWARE\VelmeNex\StrataFrame"

            ' Boolean.Parse on the default "True" means a machine that never wrote the value is
            ' treated as freshly updated.
            If Boolean.Parse(reg.ReadString("InstallUpdated", "True")) Then
                Select Case MessageForm.ShowMessageByKey("AddIns_RecreateStrataFrameToolbox")
                    Case Messaging.MessageFunctionType.Yes
                        ' A failed license check returns before the registry write. The flag stays
                        ' set and the question is asked again next time.
                        If Not CheckLicense() Then Return
                        EnsureToolBoxItems(_DTE)
                    Case Messaging.MessageFunctionType.No
                        clear = False
                    ' Cancel leaves clear True, so the flag is reset and the prompt will not
                    ' return.
                    Case Messaging.MessageFunctionType.Cancel
                        'do nothing, this is a fail safe in case it is cancelled somehow
                End Select

                ' The flag is reset after Yes with a valid license or after Cancel. The value
                ' written is the string "False", which Boolean.Parse will read back on later
                ' starts.
                If clear Then reg.WriteValue("InstallUpdated", "False")
            End If
        End Sub

        ''' <summary>
        ''' Toggles the localization-adornment display. It flips both the button's pressed state and
        ''' the "ShowLocalizationAdornments" DTE global, so the two stay in step.
        ''' </summary>
        Private Sub HandleButtonClicked(ByVal sender As Microsoft.VisualStudio.CommandBars.CommandBarButton, ByRef CancelDefault As Boolean)
            ' handles adornement button
            Try
                With sender
                    ' The caption comparison ignores case and lets any other button routed to this
                    ' handler return without changes.
                    If Not .Caption.Equals(SA_COMMAND_BUTTON_TEXT, StringComparison.OrdinalIgnoreCase) Then Return

                    ' Button up means adornments are currently off: the global is set True and the
                    ' button drawn pressed. The ElseIf branch reverses both. Any other state
                    ' changes nothing.
                    If .State = Microsoft.VisualStudio.CommandBars.MsoButtonState.msoButtonUp Then
                        _DTE.Globals.VariableValue("ShowLocalizationAdornments") = True
                        ' VariablePersists makes the DTE keep the value between sessions, so the
                        ' choice survives a restart.
                        _DTE.Globals.VariablePersists("ShowLocalizationAdornments") = True

                        .State = Microsoft.VisualStudio.CommandBars.MsoButtonState.msoButtonDown
                    ElseIf .State = Microsoft.VisualStudio.CommandBars.MsoButtonState.msoButtonDown Then
                        _DTE.Globals.VariableValue("ShowLocalizationAdornments") = False
                        ' Persistence is set again here so the False value is also kept, not just
                        ' the True one.
                        _DTE.Globals.VariablePersists("ShowLocalizationAdornments") = True

                        .State = Microsoft.VisualStudio.CommandBars.MsoButtonState.msoButtonUp
                    End If
                End With
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Implements the OnDisconnection method of the IDTExtensibility2 interface.
        ''' Receives notification that the Add-in is being unloaded.
        ''' </summary>
        ''' <param name="disconnectMode">Describes how the Add-in is being unloaded.</param>
        ''' <param name="custom">Array of parameters that are host application specific.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='IDTExtensibility2' />
        Public Sub OnDisconnection(ByVal disconnectMode As ext_DisconnectMode, ByRef custom As Array) Implements IDTExtensibility2.OnDisconnection
            ' Undoes AddDTEHandlers. The null check covers a disconnect before OnStartupComplete
            ' ever ran, when no handler was added.
            If _SolutionEvents IsNot Nothing Then
                RemoveHandler _SolutionEvents.Opened, AddressOf Handler_SolutionOpened
                _SolutionEvents = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Implements the OnAddInsUpdate method of the IDTExtensibility2 interface.
        ''' Receives notification when the collection of Add-ins has changed.
        ''' </summary>
        ''' <param name="custom">Array of parameters that are host application specific.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='IDTExtensibility2' />
        Public Sub OnAddInsUpdate(ByRef custom As Array) Implements IDTExtensibility2.OnAddInsUpdate
        End Sub

        ''' <summary>
        ''' Implements the OnStartupComplete method of the IDTExtensibility2 interface.
        ''' Receives notification that the host application has completed loading.
        ''' </summary>
        ''' <param name="custom">Array of parameters that are host application specific.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='IDTExtensibility2' />
        Public Sub OnStartupComplete(ByRef custom As Array) Implements IDTExtensibility2.OnStartupComplete
            ' now we can check for the Toolbox, but we cannot get the VSToolBoxInstalled
            ' until we are onStartupComplete
            CheckForToolboxUpdate()
            ' The solution-opened handler is attached only after the toolbox check returns. If
            ' CheckForToolboxUpdate throws, no theme preferences are applied on solution open.
            AddDTEHandlers()
        End Sub

        ''' <summary>
        ''' Implements the OnBeginShutdown method of the IDTExtensibility2 interface.
        ''' Receives notification that the host application is being unloaded.
        ''' </summary>
        ''' <param name="custom">Array of parameters that are host application specific.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='IDTExtensibility2' />
        Public Sub OnBeginShutdown(ByRef custom As Array) Implements IDTExtensibility2.OnBeginShutdown
        End Sub

        ''' <summary>
        ''' Implements the QueryStatus method of the IDTCommandTarget interface. This is called when the command's availability is updated
        ''' </summary>
        ''' <param name="commandName">The name of the command to determine state for.</param>
        ''' <param name="neededText">Text that is needed for the command.</param>
        ''' <param name="status">The state of the command in the user interface.</param>
        ''' <param name="commandText">Text requested by the neededText parameter.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='Exec' />
        Public Sub QueryStatus(ByVal commandName As String, ByVal neededText As vsCommandStatusTextWanted, ByRef status As vsCommandStatus, ByRef commandText As Object) Implements IDTCommandTarget.QueryStatus
            ' Any exception is swallowed, leaving status as the host passed it in.
            Try
                ' Status is set only when the host asks for no text. Requests for a name or status
                ' text fall through without changing status or commandText.
                If neededText = vsCommandStatusTextWanted.vsCommandStatusTextWantedNone Then

                    ' For this command the button's own Enabled flag follows whether the solution
                    ' has at least one project, while the reported status stays Enabled plus
                    ' Supported.
                    If commandName.Equals(PCB_COMMAND_NAME) Then
                        ' this requires a solution load
                        If _DTE.Solution.Projects.Count < 1 Then
                            ' CommandBarButtons is indexed by the command name, so the button must
                            ' have been created under this same name.
                            CommandBarButtons(PCB_COMMAND_NAME).Enabled = False
                        Else
                            CommandBarButtons(PCB_COMMAND_NAME).Enabled = True
                        End If

                        ' vsCommandStatusSupported and vsCommandStatusEnabled are separate bit
                        ' flags, so adding them gives the same combined value as Or. CType turns
                        ' the resulting Integer back into the enum, which Option Strict requires.
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(THEME_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(MD_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(SECURITY_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(MSG_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(TSE_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(CREATE_PROPS_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_COMMAND_NAME) Then
                        ' The serialization generators work on the active document, so each of
                        ' these six buttons is enabled only while one is open. The reported status
                        ' is still Enabled plus Supported.
                        CommandBarButtons(CUSTOM_SERIALIZE_COMMAND_NAME).Enabled = _DTE.ActiveDocument IsNot Nothing
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_OVERRIDABLE_COMMAND_NAME) Then
                        CommandBarButtons(CUSTOM_SERIALIZE_OVERRIDABLE_COMMAND_NAME).Enabled = _DTE.ActiveDocument IsNot Nothing
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_OVERRIDE_COMMAND_NAME) Then
                        CommandBarButtons(CUSTOM_SERIALIZE_OVERRIDE_COMMAND_NAME).Enabled = _DTE.ActiveDocument IsNot Nothing
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)


                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_NO_GUID_COMMAND_NAME) Then
                        CommandBarButtons(CUSTOM_SERIALIZE_NO_GUID_COMMAND_NAME).Enabled = _DTE.ActiveDocument IsNot Nothing
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_COMMAND_NAME) Then
                        CommandBarButtons(CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_COMMAND_NAME).Enabled = _DTE.ActiveDocument IsNot Nothing
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_COMMAND_NAME) Then
                        CommandBarButtons(CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_COMMAND_NAME).Enabled = _DTE.ActiveDocument IsNot Nothing
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(SA_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(DRW_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(COPY_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(TBI_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)

                    ElseIf commandName.Equals(PREF_COMMAND_NAME) Then
                        ' this requires a solution load
                        If _DTE.Solution.Projects.Count < 1 Then
                            ' Same project-count rule as the mapper command, because the
                            ' preferences dialog also needs an open solution.
                            CommandBarButtons(PREF_COMMAND_NAME).Enabled = False
                        Else
                            CommandBarButtons(PREF_COMMAND_NAME).Enabled = True
                        End If

                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(DBC_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(ACT_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    ElseIf commandName.Equals(VER_COMMAND_NAME) Then
                        status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
                    Else
                        ' Names not listed here are reported unsupported, so the host will not
                        ' route them to Exec through this add-in.
                        status = vsCommandStatus.vsCommandStatusUnsupported
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Checks the commandline license of the assembly</summary>
        ''' <returns>true if valid license exists</returns>
        ''' <remarks></remarks>
        Private Function CheckLicense() As Boolean
            ' License check used before the mapper, toolbox and preferences commands. A failure is
            ' reported in a message box by the called method, and the caller then returns.
            Return ExtensibilityBasics.VerifyFxLicense(Licensing.LicenseInfo.WindowStyle.MessageBox, Nothing)
        End Function

        ''' <summary>
        ''' Implements the Exec method of the IDTCommandTarget interface. This is called when the command is invoked.
        ''' </summary>
        ''' <param name="commandName">The name of the command to execute.</param>
        ''' <param name="executeOption">Describes how the command should be run.</param>
        ''' <param name="varIn">Parameters passed from the caller to the command handler.</param>
        ''' <param name="varOut">Parameters passed from the command handler to the caller.</param>
        ''' <param name="handled">Informs the caller if the command was handled or not.</param>
        ''' <remarks>
        ''' </remarks>
        ''' <seealso class='Exec' />
        Public Sub Exec(ByVal commandName As String, ByVal executeOption As vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements IDTCommandTarget.Exec
            ' Any exception from the dispatched tool, including a missing executable in LaunchExe,
            ' ends here and is shown as a plain message box with only ex.Message.
            Try
                ' handled starts False and becomes True only at the end of the DoDefault branch.
                ' An early Return after a failed license check or an exception leaves it False.
                handled = False
                ' Only the default execute option runs a command. Other options such as prompt or
                ' help return with handled False.
                If executeOption = vsCommandExecOption.vsCommandExecOptionDoDefault Then

                    If commandName.Equals(PCB_COMMAND_NAME) Then

                        If Not CheckLicense() Then Return

                        ' this requires a solution load
                        If _DTE.Solution.Projects.Count < 1 Then
                            RequiresOpenProject()
                        Else
                            ' Keeps one mapper window per add-in. A second invocation brings the
                            ' open window to the front instead of creating another.
                            If _BomWindow Is Nothing Then
                                _BomWindow = New PartialClassBuilderDialog(_DTE, _AddIn)
                                ' The handler must be attached before Show, so that closing the
                                ' window always resets _BomWindow.
                                AddHandler _BomWindow.FormClosed, AddressOf BomWindow_FormClosed
                                _BomWindow.Show()
                            Else
                                _BomWindow.Activate()
                            End If
                        End If

                    ElseIf commandName.Equals(SECURITY_COMMAND_NAME) Then
                        ' The external editors run as separate processes. LaunchExe's returned
                        ' Process is not kept, so the add-in does not track or wait for them.
                        LaunchExe(RegistryBasics.GetSecurityEditorFullExePath)

                    ElseIf commandName.Equals(THEME_COMMAND_NAME) Then
                        LaunchExe(RegistryBasics.GetApplicationThemeFullExePath)

                    ElseIf commandName.Equals(MD_COMMAND_NAME) Then
                        LaunchExe(RegistryBasics.GetMetaDataFullExePath)

                    ElseIf commandName.Equals(MSG_COMMAND_NAME) Then
                        LaunchExe(RegistryBasics.GetMessagingFullExePath)

                    ElseIf commandName.Equals(TSE_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.ThreadSafeEvent.CreateThreadSafeEvent(_DTE)

                    ElseIf commandName.Equals(CREATE_PROPS_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.PropertyGenerator.CreateProperties(_DTE)

                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_COMMAND_NAME) Then
                        ' The second argument is True for the three plain variants and False for
                        ' the three NO_GUID variants, which are the ones whose tooltip says the
                        ' SerializationHelper file is not updated.
                        VelmeNex.StrataFrame.AddIns.CustomSerializationGenerator.Implement_ICustomSerializable(_DTE, True)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_OVERRIDABLE_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.CustomSerializationGenerator.Implement_ICustomSerializable_Overridable(_DTE, True)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_OVERRIDE_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.CustomSerializationGenerator.Implement_ICustomSerializable_Override(_DTE, True)

                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_NO_GUID_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.CustomSerializationGenerator.Implement_ICustomSerializable(_DTE, False)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_NO_GUID_OVERRIDABLE_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.CustomSerializationGenerator.Implement_ICustomSerializable_Overridable(_DTE, False)
                    ElseIf commandName.Equals(CUSTOM_SERIALIZE_NO_GUID_OVERRIDE_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.CustomSerializationGenerator.Implement_ICustomSerializable_Override(_DTE, False)

                    ElseIf commandName.Equals(DRW_COMMAND_NAME) Then
                        VelmeNex.StrataFrame.AddIns.DataRowWrapper.CreateDataRowWrapper(_DTE)

                    ElseIf commandName.Equals(COPY_COMMAND_NAME) Then
                        ' copyright addin dialog
                        Dim dlg As New CopyrightAddInDialog
                        dlg.ShowDialog()
                        ' ShowDialog blocks until the dialog closes, so Dispose runs only after
                        ' the user is done with it.
                        dlg.Dispose()

                    ElseIf commandName.Equals(TBI_COMMAND_NAME) Then

                        ' The toolbox command is license-gated here, unlike the call made in
                        ' UI-setup mode in OnConnection, which has no license check.
                        If Not CheckLicense() Then Return

                        ' ensure Toolbox item
                        EnsureToolBoxItems(_DTE)

                    ElseIf commandName.Equals(PREF_COMMAND_NAME) Then

                        If Not CheckLicense() Then Return

                        ' this requires a solution load
                        If _DTE.Solution.Projects.Count < 1 Then
                            RequiresOpenProject()
                        Else
                            ' The preferences dialog gets the DTE so it can work with the open
                            ' solution checked just above.
                            Dim frm As New PreferencesDialog(_DTE)
                            frm.ShowDialog()
                            frm.Dispose()
                        End If
                    ElseIf commandName.Equals(DBC_COMMAND_NAME) Then

                        ' Connections are rebuilt only when the user confirms a choice in the
                        ' connection list. A cancelled dialog leaves everything unchanged.
                        If ConnectionManager.ShowAvailableConnectionStrings() Then
                            ' Force a reset of the connection
                            ConnectionManager.SetConnections()

                            ' inject StrataFrameInternal for Clean up purposes
                            ' rebuild connection string
                            Dim sqlBuilder As New SqlClient.SqlConnectionStringBuilder(Data.DataSources(0).ConnectionString)
                            sqlBuilder.InitialCatalog = "StrataFrameInternal"
                            ' The data source is registered under the key "StrataFrameInternal",
                            ' the same name used as the catalog.
                            DataSources.Add(New Data.SqlDataSourceItem("StrataFrameInternal", sqlBuilder.ToString))
                        End If

                    ElseIf commandName.Equals(ACT_COMMAND_NAME) Then

                        RegistryBasics.StartActivationClient()

                    ElseIf commandName.Equals(VER_COMMAND_NAME) Then

                        ' version form
                        Dim frmVer As New StrataFrameVersion
                        frmVer.ShowDialog()
                        ' Close followed by Dispose follows the same pattern used for the error
                        ' windows in OnConnection.
                        frmVer.Close()
                        frmVer.Dispose()
                    End If

                    handled = True
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
        End Sub

        Private Sub RequiresOpenProject()
            ' Shared by the mapper and preferences commands whenever the solution has no projects.
            ' It shows an exclamation message and changes no state.
            MessageForm.ShowMessage(New Messaging.MessageItem With {.Text = "You must have a project open to use the Business Object Mapper.", .Title = "Cannot Open Mapper", .MessageSound = MessagingSounds.ExclamationSound, .MessageIcon = MessagingIcon.Exclamation})
        End Sub


        ''' <summary>
        ''' Detaching the handler, disposing and clearing the field lets the next mapper command
        ''' build a fresh window instead of activating a disposed one.
        ''' </summary>
        Private Sub BomWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            RemoveHandler _BomWindow.FormClosed, AddressOf BomWindow_FormClosed
            _BomWindow.Dispose()
            _BomWindow = Nothing
        End Sub

        ''' <summary>Launches the exe in the specified path</summary>
        ''' <param name="exePath">full path for exe</param>
        ''' <returns>created process</returns>
        ''' <remarks></remarks>
        Private Function LaunchExe(ByVal exePath As String) As System.Diagnostics.Process
            ' The working directory is set to the executable's own folder, so a tool that opens
            ' files by relative path finds them next to itself. For a path such as
            ' D:\Tools\Editor.exe the directory is D:\Tools.
            Dim psi As System.Diagnostics.ProcessStartInfo

            psi = New System.Diagnostics.ProcessStartInfo With {.FileName = exePath, _
                                                            .WorkingDirectory = IO.Path.GetDirectoryName(exePath)}
            ' Process.Start throws if the file cannot be started. Exec's catch then shows the
            ' message.
            Return System.Diagnostics.Process.Start(psi)
        End Function

        ''' <summary>Sets the ConnectionManager data sources</summary>
        Private Sub SetDataSources()
            ' The order matters: the application key and the required data source must be
            ' registered before SetConnections reads them, and SetDebugMode looks up the data
            ' source that SetConnections has just set up.
            Try
                ConnectionManager.ApplicationKey = "StrataFrameDataStore"
                ConnectionManager.ApplicationDefaultTitle = "StrataFrame Data Store"
                ConnectionManager.ApplicationDefaultDescription = "This application connection is used by all StrataFrame design-time components."
                ' The first argument is the data source key. SetDebugMode later looks up the same
                ' key.
                ConnectionManager.AddRequiredDataSourceItem("", "SQL Connection", Data.DataSourceTypeOptions.SqlServer, "StrataFrame", "This connection is used by all design-time components and houses the business object mappings, meta-data, messaging, and localization data.", False)
                ' use custom defaults, but don't prompt if not found
                ConnectionManager.SetConnections()
                ' set debugging connection
                SetDebugMode()
            Catch ex As Exception
                ' Recorded, not rethrown, so menu building in OnConnection still runs after a
                ' connection failure.
                _Errors.Add(New Exception("An error occurred while configuring the StrataFrame design-time data sources.", ex))
            End Try
        End Sub

        ''' <summary>Checks if the VS AddIn is in Debug Mode, and if so, opens a connection to Debug.html in C:\ </summary>
        Private Sub SetDebugMode()
            ' Debug logging is controlled by two registry values under this key: DebugMode as an
            ' integer and DebugFile as a path.
            Dim reg As New Win32.RegistryRepository With {.RegistryKey = "HKEY_LOCAL_MACHINE\Software\VelmeNex\VSAddIns"}
            ' Any non-zero DebugMode turns debugging on. For example, 1 or -1 enables it, and a
            ' missing value reads as 0 and leaves it off.
            Dim debugMode As Boolean = reg.ReadInt32("DebugMode", 0) <> 0
            Dim debugFile As String = reg.ReadString("DebugFile", "C:\Debug.html")

            ' Set database connection modes for debug.html indicator
            If debugMode Then
                ' The data source is looked up by the same key passed to
                ' AddRequiredDataSourceItem, so the two must stay equal.
                Data.DataLayer.DataSources.Item("").SetDebugOn(debugFile, True)
            End If
        End Sub

        ''' <summary>Returns a list of valid commands for the enabling the Task List Indicators</summary>
        Public Shared ReadOnly Property ValidCommands() As List(Of String)
            Get
                ' A new list is built on every read, so callers may change it freely. The
                ' thread-safe-event and DataRow-wrapper names are included only when that add-in
                ' is installed, matching the menu rule in OnConnection.
                Dim vc As New List(Of String)

                vc.Add(PCB_COMMAND_NAME)
                vc.Add(MD_COMMAND_NAME)
                vc.Add(MSG_COMMAND_NAME)
                If RegistryBasics.IsThreadSafeEventInstalled Then
                    vc.Add(TSE_COMMAND_NAME)
                    vc.Add(DRW_COMMAND_NAME)
                End If
                vc.Add(PREF_COMMAND_NAME)
                vc.Add(DBC_COMMAND_NAME)
                vc.Add(TBI_COMMAND_NAME)
                vc.Add(SA_COMMAND_NAME)
                vc.Add(ACT_COMMAND_NAME)

                Return vc
            End Get
        End Property

        Public Shared ReadOnly Property WinFormsToolBoxItems() As List(Of String)
            Get
                ' Ensure
                Dim tbi As New List(Of String)
                ' Builds a new list of 27 control names on each read.
                tbi.Add("Button")
                tbi.Add("CheckBox")
                tbi.Add("CheckedListBox")
                tbi.Add("ComboBox")
                tbi.Add("DateTimePicker")
                tbi.Add("DomainUpDown")
                tbi.Add("GroupBox")
                tbi.Add("IPControl")
                tbi.Add("Label")
                tbi.Add("LinkLabel")
                tbi.Add("ListBox")
                tbi.Add("ListView")
                tbi.Add("MaintenanceFormToolStrip")
                tbi.Add("MaskedTextBox")
                tbi.Add("NumericUpDown")
                tbi.Add("PictureBox")
                tbi.Add("RadioButton")
                tbi.Add("RadioButtonGroup")
                tbi.Add("RichTextBox")
                tbi.Add("RichTextToolStrip")
                tbi.Add("TabControl")
                tbi.Add("TextBox")
                tbi.Add("WebBrowser")
                tbi.Add("BrowseDialog")
                tbi.Add("ChildFormDialog")
                tbi.Add("ColorizedTextBox")
                tbi.Add("GradientFormHeader")

                ' Sort makes the result independent of the order of the Add calls. For example,
                ' "BrowseDialog", added near the end, is returned before "Button".
                tbi.Sort()
                Return tbi
            End Get
        End Property

        Public Shared ReadOnly Property WebFormsToolBoxItems() As List(Of String)
            Get
                ' Ensure
                Dim tbi As New List(Of String)
                ' Builds a new list of 16 control names on each read, sorted the same way as
                ' WinFormsToolBoxItems.
                tbi.Add("BulletedList")
                tbi.Add("Button")
                tbi.Add("CheckBox")
                tbi.Add("CheckBoxList")
                tbi.Add("DropDownList")
                tbi.Add("HiddenField")
                tbi.Add("HyperLink")
                tbi.Add("Image")
                tbi.Add("ImageButton")
                tbi.Add("Label")
                tbi.Add("LinkButton")
                tbi.Add("ListBox")
                tbi.Add("ListView")
                tbi.Add("RadioButton")
                tbi.Add("RadioButtonList")
                tbi.Add("TextBox")

                tbi.Sort()
                Return tbi
            End Get
        End Property

        Private Sub AddDTEHandlers()
            ' The event source is stored in the field before subscribing, so the subscription
            ' stays alive and OnDisconnection can remove it.
            _SolutionEvents = _DTE.Events.SolutionEvents
            AddHandler _SolutionEvents.Opened, AddressOf Handler_SolutionOpened
        End Sub

        Private Sub Handler_SolutionOpened()
            ' Loads the preferences saved for the solution just opened and applies them to the
            ' shared theme and display settings.
            Dim dtePref As New BusinessObjects.DTEPreferencesBO
            dtePref.FillBySolutionName()
            ' With no saved row the theme is left unchanged. The two display flags below are
            ' assigned either way.
            If dtePref.Count > 0 Then
                ' If empty, then do nothing, as it already defaults to the standard theme.
                If dtePref.pref_ApplicationTheme = ApplicationThemeName.Custom Then
                    ' Type.GetType with only a name returns Nothing when the type cannot be
                    ' resolved. In that case the current theme stays in place rather than
                    ' throwing.
                    Dim customTheme As Type = System.Type.GetType(dtePref.pref_CustomThemeFullName)
                    If customTheme IsNot Nothing Then
                        ApplicationTheme.LoadCustomTheme(customTheme)
                    End If
                Else
                    ' Non-custom values are cast straight to ApplicationThemeName and applied as a
                    ' built-in theme.
                    ApplicationTheme.Theme = CType(dtePref.pref_ApplicationTheme, ApplicationThemeName)
                End If

            End If
            ' These shared flags are set from the business object each time a solution opens, so
            ' the last opened solution decides how names and fields are listed.
            ExtensibilityBasics.ShowBusinessObjectFullnames = dtePref.pref_ShowFullBOName
            ExtensibilityBasics.ShowFieldNamesInAlphabeticalOrder = dtePref.pref_ShowFieldsInAlphaOrder
            ' The business object is disposed once its values have been copied into the shared
            ' settings.
            dtePref.Dispose()
        End Sub

    End Class
End Namespace
