' Fills a list view with the name and file version of installed framework DLLs and three related
' tools. The constructor builds the form and then calls LoadFileVersions, which gathers paths in a
' fixed order. DLLs matching the name pattern in the common program files subfolder come first.
' Each tool executable follows, but only when its install path is read from the local machine
' registry and the file exists on disk.
Option Explicit On
Option Strict On

Imports System.Windows.Forms.ListView
Imports System.IO
Imports System.Diagnostics.FileVersionInfo

Public Class StrataFrameVersion

	Public Sub New()
		InitializeComponent()
		' This runs after InitializeComponent because it adds items to lstFiles, which must exist
		' first.
		LoadFileVersions()
	End Sub


	Private Sub LoadFileVersions()
           Dim rootPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles)
		Dim listViewItem As System.Windows.Forms.ListViewItem
		Dim fileList As New List(Of String)

		' A separator is appended only when missing, so the subfolder concatenation yields exactly
		' one backslash.
		If rootPath.EndsWith("\") = False Then
			rootPath &= "\"
		End If
           rootPath &= "VelmeNex\StrataFrame\"


           'put all strataframe dll's first
           Dim dlls() As String = New String() {}
           ' A missing folder leaves dlls empty rather than letting GetFiles throw, so the tools
           ' below are still checked.
           If System.IO.Directory.Exists(rootPath) Then
               dlls = System.IO.Directory.GetFiles(rootPath, "VelmeNex StrataFrame*.dll", SearchOption.TopDirectoryOnly)
           End If
           fileList.AddRange(dlls)

           Dim filePath As String
		' A missing key leaves regKey as Nothing, so GetValue throws and the catch skips only this
		' tool.
		Try
			'include database DTK for people who still consider this part of StrataFrame
               Using regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\VelmeNex\MetaData", False)
                   filePath = CStr(regKey.GetValue("InstallPath")) & "\DatabaseDTK.exe"
               End Using
			If File.Exists(filePath) Then
				fileList.Add(filePath)
			End If
		Catch ex As Exception
			'do nothing
		End Try

           Try
               'include Security for people who still consider this part of StrataFrame
               Using regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\VelmeNex\Security", False)
                   filePath = CStr(regKey.GetValue("InstallPath")) & "\SecurityMaintenance.exe"
               End Using
               If File.Exists(filePath) Then
                   fileList.Add(filePath)
               End If
           Catch ex As Exception
               'do nothing
           End Try

           Try
               'include Messaging for people who still consider this part of StrataFrame
               Using regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\VelmeNex\Messaging", False)
                   filePath = CStr(regKey.GetValue("InstallPath")) & "\SFMessaging.exe"
               End Using
               If File.Exists(filePath) Then
                   fileList.Add(filePath)
               End If
           Catch ex As Exception
               'do nothing
           End Try

           ' The order of fileList sets the display order, with DLLs first and then the tools in
           ' the order they were checked.
           For Each listedFile As String In fileList
			listViewItem = New ListViewItem(Path.GetFileName(listedFile))
			listViewItem.SubItems.Add(GetVersionInfo(listedFile).FileVersion)
			lstFiles.Items.Add(listViewItem)
		Next
	End Sub
End Class
