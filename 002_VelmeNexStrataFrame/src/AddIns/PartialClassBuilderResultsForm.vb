' Shows the progress of a partial class build, which the owning dialog runs, as timestamped rows
' in a list, then closes itself a few seconds after the build finishes. The constructor subscribes
' handlers to the dialog's build events, and each handler appends a row through AddItemToList.
' BuildComplete enables OK and starts a one-second System.Threading.Timer. Its callback runs on a
' pool thread, so it marshals the label update and the close onto the form's thread. FormClosing
' detaches every handler and disposes the timer.
Imports System.Threading

Namespace AddIns
Public Class PartialClassBuilderResultsForm

#Region " Declarations "
    ''' <summary>
    ''' Ticks counted since the build completed; only the timer callback reads or changes it.
    ''' </summary>
    Private _CloseCount As Integer
    ''' <summary>
    ''' Stays Nothing until Handle_BuildComplete runs, which is why FormClosing checks it before
    ''' disposing.
    ''' </summary>
    Private _CloseTimer As System.Threading.Timer
    Private _ParentForm As PartialClassBuilderDialog
    ''' <summary>
    ''' Row times are this wall-clock start plus the stopwatch's elapsed time, so every row is
    ''' measured from the same start point; rows added before BuildStarted use the default Date and
    ''' zero elapsed.
    ''' </summary>
    Private _StartTime As System.DateTime
    Private _StopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch

    ''' <summary>
    ''' Matches SetCloseLabel's signature so that method can re-invoke itself on the label's thread.
    ''' </summary>
    Private Delegate Sub SetCloseLabelDelegate(ByVal msg As String)

    Declare Sub SetActiveWindow Lib "user32.dll" (ByVal hwnd As IntPtr)
#End Region

#Region " Constructors "

    Public Sub New(ByVal ParentForm As PartialClassBuilderDialog)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ParentForm = ParentForm
        ' Subscribing here means events the dialog raises reach this form from construction on;
        ' RemoveHandlers in FormClosing undoes exactly this set.
        AddHandlers()

    End Sub

#End Region

#Region " Control Handlers "

    Private Sub lvResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResults.Click

        ' SubItems(1) is the message added by AddItemToList, because SubItems(0) holds the item's
        ' own empty text.
        If Me.lvResults.SelectedItems.Count > 0 Then
            MsgBox(Me.lvResults.SelectedItems(0).SubItems(1).Text)
        End If

    End Sub

    ''' <summary>
    ''' Countdown trace: the first tick sees a count of 0 and shows "8s", the eighth tick sees 7 and
    ''' shows "1s", and the ninth tick sees 8, stops the timer and closes, about nine seconds after
    ''' the build completes.
    ''' </summary>
    Private Sub CloseTimerCallback(ByVal state As Object)

        Dim SecondsToClose As Integer = 8
        If _CloseCount >= SecondsToClose Then
            ' Passing -1 for both due time and period stops any further callbacks, so the close is
            ' requested only once.
            ' The dialog result is set on the thread that owns the form.
            Try
                _CloseTimer.Change(-1, -1)
                ' BeginInvoke queues the close without making the pool thread wait for the form's
                ' thread.
                Me.BeginInvoke(New Windows.Forms.MethodInvoker(AddressOf Me.CloseFromTimer))
            Catch
            End Try
        Else
            SetCloseLabel("Form closing in: " & (SecondsToClose - _CloseCount).ToString & "s")
            _CloseCount += 1
        End If

    End Sub

    Private Sub Handle_BuildStarted()

        _StartTime = Date.Now()
        _StopWatch.Start()

        Me.AddItemToList("Partial Class Build started: ", "information.png")

    End Sub

    Private Sub Handle_BuildingBOStarted(ByVal ClassName As String)

        Me.AddItemToList("Mapping Class for '" & ClassName & "' started: ", "nav_right_blue.png")

    End Sub

    Private Sub Handle_BuildingProjectStarted(ByVal ProjectName As String)

        Me.AddItemToList("Mapping for Project '" & ProjectName & "' started: ", "nav_right_blue.png")

    End Sub

    Private Sub Handle_BuildingBOComplete(ByVal Results As PartialClassBuilderDialog.PartialClassBuildResult)

        Dim itemText As String = String.Empty
        ' A result outside these three cases leaves itemText empty, and GetIconForResult likewise
        ' returns an empty key.
        Select Case Results.Result
            Case PartialClassBuilderDialog.BuildResult.Failure
                itemText = "Failed to map class for '" & Results.ClassName & "': "
            Case PartialClassBuilderDialog.BuildResult.Success
                itemText = "Successfully Mapped '" & Results.ClassName & "': "
            Case PartialClassBuilderDialog.BuildResult.Warning
                itemText = "Mapped '" & Results.ClassName & "': "
        End Select

        Me.AddItemToList(itemText, Me.GetIconForResult(Results.Result))

        ' Success rows get only the summary line; failures and warnings get a second row carrying
        ' the builder's message.
        If Results.Result = PartialClassBuilderDialog.BuildResult.Failure OrElse Results.Result = PartialClassBuilderDialog.BuildResult.Warning Then
            ' Show a warning for any business object where errors occured.
            Me.AddItemToList(Results.Message, Me.GetIconForResult(Results.Result))
        End If


    End Sub

    Private Sub Handle_BuildingProjectCompleted(ByVal ProjectName As String)

        Me.AddItemToList("Mapping Classes for Project '" & ProjectName & "' Complete: ", "nav_right_blue.png")

    End Sub

    Private Sub Handle_BuildComplete()

        Me.AddItemToList("Mapping Build Complete: ", "information.png")
        ' OK becomes usable only once the whole build has reported completion.
        Me.cmdOK.Enabled = True

        Me.Activate()
        Me.Focus()

        ' The timer first fires one second after creation and then every second, until the
        ' callback passes -1 to stop it.
        _CloseTimer = New System.Threading.Timer(AddressOf CloseTimerCallback, Nothing, New TimeSpan(0, 0, 1), New TimeSpan(0, 0, 1))

    End Sub

    Private Sub Handle_BuildWarning(ByVal Message As String)

        Me.AddItemToList(Message, "warning.png")

    End Sub

    Private Sub Handle_BuildError(ByVal Message As String)

        Me.AddItemToList(Message, "error.png")

    End Sub

    Private Sub PartialClassBuilderResultsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Detaching first stops the dialog from raising events into a form that is closing.
        RemoveHandlers()
        If _CloseTimer IsNot Nothing Then
            _CloseTimer.Dispose()
        End If

    End Sub

    Private Sub CloseFromTimer()

        ' Setting DialogResult closes the form when it is shown modally, the same way the OK
        ' button does.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region " Methods "

    Private Sub AddHandlers()

        AddHandler _ParentForm.BuildStarted, AddressOf Me.Handle_BuildStarted
        AddHandler _ParentForm.BuildingProjectStarted, AddressOf Me.Handle_BuildingProjectStarted
        AddHandler _ParentForm.BuildingBOComplete, AddressOf Me.Handle_BuildingBOComplete
        AddHandler _ParentForm.BuildingProjectCompleted, AddressOf Me.Handle_BuildingProjectCompleted
        AddHandler _ParentForm.BuildComplete, AddressOf Me.Handle_BuildComplete
        AddHandler _ParentForm.BuildWarning, AddressOf Me.Handle_BuildWarning
        AddHandler _ParentForm.BuildError, AddressOf Me.Handle_BuildError

    End Sub

    Private Sub SetCloseLabel(ByVal msg As String)

        Try
            ' This is true when the call comes from the timer's pool thread; Invoke then re-enters
            ' this method synchronously on the label's thread, where the else branch runs.
            If Me.lblCloseTimer.InvokeRequired Then
                Me.lblCloseTimer.Invoke(New SetCloseLabelDelegate(AddressOf Me.SetCloseLabel), New Object() {msg})
            Else
                Me.lblCloseTimer.Visible = True
                Me.lblCloseTimer.Text = msg
            End If
        Catch
        End Try

    End Sub

    Private Sub RemoveHandlers()

        RemoveHandler _ParentForm.BuildStarted, AddressOf Me.Handle_BuildStarted
        RemoveHandler _ParentForm.BuildingProjectStarted, AddressOf Me.Handle_BuildingProjectStarted
        RemoveHandler _ParentForm.BuildingBOComplete, AddressOf Me.Handle_BuildingBOComplete
        RemoveHandler _ParentForm.BuildingProjectCompleted, AddressOf Me.Handle_BuildingProjectCompleted
        RemoveHandler _ParentForm.BuildComplete, AddressOf Me.Handle_BuildComplete
        RemoveHandler _ParentForm.BuildWarning, AddressOf Me.Handle_BuildWarning
        RemoveHandler _ParentForm.BuildError, AddressOf Me.Handle_BuildError

    End Sub

    ''' <summary>
    ''' The message and the time are joined with no separator, which is why callers end their text
    ''' with ": ".
    ''' </summary>
    Private Sub AddItemToList(ByVal Message As String, ByVal IconKey As String)

        Dim item As New ListViewItem
        item.ImageKey = IconKey
        item.SubItems.Add(Message & _StartTime.Add(_StopWatch.Elapsed).ToLongTimeString)

        Me.lvResults.Items.Add(item)
        ' Scrolls so the newest row is always in view.
        Me.lvResults.EnsureVisible(Me.lvResults.Items.Count - 1)

    End Sub

    ''' <summary>
    ''' Maps a build result to an image key; a result with no case gets an empty key.
    ''' </summary>
    Private Function GetIconForResult(ByVal Result As PartialClassBuilderDialog.BuildResult) As String

        Dim iconKey As String = String.Empty
        Select Case Result
            Case PartialClassBuilderDialog.BuildResult.Failure
                iconKey = "error.png"
            Case PartialClassBuilderDialog.BuildResult.Success
                iconKey = "check.png"
            Case PartialClassBuilderDialog.BuildResult.Warning
                iconKey = "warning.png"
        End Select
        Return iconKey

    End Function

#End Region

End Class
End Namespace
