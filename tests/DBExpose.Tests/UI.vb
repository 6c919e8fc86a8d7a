Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test's form code on a thread of its own and answers the modal dialogs it opens.
''' </summary>
Friend Module UI

    ''' <summary>What each modal dialog said (its title, then its text), in order.</summary>
    Friend ReadOnly Dialogs As New List(Of String)

    ''' <summary>The answers given to the next dialogs, in order; then OK.</summary>
    Friend ReadOnly Answers As New Queue(Of DialogResult)

    ''' <summary>Called with each modal dialog before it is answered, to read, fill in or click it; the
    ''' dialogs it opens so are answered as well.</summary>
    Friend OnDialog As Action(Of Form)

    ''' <summary>Runs Work on an STA thread with a modal-dialog watcher; rethrows its failure.</summary>
    Friend Sub Run(ByVal Work As Action)
        Dim oFailure As Exception = Nothing
        Dialogs.Clear()
        Dim oThread As New Thread(
            Sub()
                Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler oTimer.Tick, AddressOf AnswerDialogs
                oTimer.Start()
                Try
                    Work()
                Catch ex As Exception
                    oFailure = ex
                Finally
                    oTimer.Dispose()
                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList
                        oForm.Dispose()
                    Next
                End Try
            End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.Start()
        oThread.Join()
        Answers.Clear()
        OnDialog = Nothing
        If oFailure IsNot Nothing Then Throw New Exception(oFailure.Message, oFailure)
    End Sub

    ''' <summary>The program's settings file under Mono (CommonApplicationData is /usr/share).</summary>
    Friend Const SETTINGS_FILE As String = "/usr/share/DBExpose/DBExpose.txt"

    ''' <summary>Opens the main window as the program does (splash answered) and lets it settle.</summary>
    Friend Function ShowMain() As F_MDIMain
        Dim oMain As New F_MDIMain
        oMain.Show()
        Pump()
        Return oMain
    End Function

    ''' <summary>The texts of a list view's items, in order.</summary>
    Friend Function Texts(ByVal oList As ListView) As String()
        Return oList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    ''' <summary>Lets the form's queued messages run.</summary>
    Friend Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>The last dialog's title and text, or "" when none opened.</summary>
    Friend Function LastDialog() As String
        If Dialogs.Count = 0 Then Return ""
        Return Dialogs(Dialogs.Count - 1)
    End Function

    ''' <summary>The dialogs OnDialog is busy with, left to it.</summary>
    Private ReadOnly Busy As New List(Of Form)

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If oForm.Modal AndAlso oForm.Visible AndAlso Not Busy.Contains(oForm) Then
                Dialogs.Add(oForm.Text & ": " & DialogText(oForm))
                If OnDialog IsNot Nothing Then
                    ' A timer's ticks do not nest, so a timer of its own answers the dialogs OnDialog opens.
                    Busy.Add(oForm)
                    Using oTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                        AddHandler oTimer.Tick, AddressOf AnswerDialogs
                        oTimer.Start()
                        OnDialog(oForm)
                    End Using
                    Busy.Remove(oForm)
                End If
                oForm.DialogResult = If(Answers.Count > 0, Answers.Dequeue, DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>A message box's text (Mono keeps it in a field), else the text of its controls.</summary>
    Private Function DialogText(ByVal oForm As Form) As String
        Dim oField As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If oField IsNot Nothing Then Return CStr(oField.GetValue(oForm))
        Return String.Join(" ", oForm.Controls.Cast(Of Control).Select(Function(c) c.Text))
    End Function

End Module
