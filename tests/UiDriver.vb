Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Acts on the dialogs that the code under test opens, as a user would: a Windows Forms timer on
''' the test's thread waits for the step's form to be the topmost open form, then acts on it from
''' that form's message loop. Past the time limit every open form is closed, so no test hangs.
''' </summary>
Public Class UiDriver
    Implements IDisposable

    Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private ReadOnly mStarted As DateTime = DateTime.Now

    ''' <summary>The texts of the message boxes that were answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        mTimer.Start()
    End Sub

    Public Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As UiDriver
        mSteps.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T))))
        Return Me
    End Function

    ''' <summary>Answers the next message box with the given button.</summary>
    Public Function Answer(ByVal result As DialogResult) As UiDriver
        mSteps.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Name = "MessageBoxForm",
            Sub(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.DialogResult = result
            End Sub))
        Return Me
    End Function

    Public ReadOnly Property Pending As Integer
        Get
            Return mSteps.Count
        End Get
    End Property

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        If Application.OpenForms.Count = 0 Then Return
        Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        If DateTime.Now - mStarted > TimeSpan.FromSeconds(20) Then
            mTimer.Stop()
            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                f.DialogResult = DialogResult.OK
            Next
        ElseIf mSteps.Count > 0 AndAlso top.Visible AndAlso mSteps.Peek().Key(top) Then
            Dim act As Action(Of Form) = mSteps.Dequeue().Value
            top.BeginInvoke(act, top)
        End If
    End Sub

    ''' <summary>Clicks a control by name: a button's PerformClick, or the Click event of another control.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal name As String)
        Dim c As Control = Find(f, name)
        If TypeOf c Is Button Then
            DirectCast(c, Button).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        End If
    End Sub

    Public Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Types text into a grid cell: the cell is made current, edited and committed.</summary>
    Public Shared Sub Type(ByVal f As Form, ByVal row As Integer, ByVal column As Integer, ByVal text As String)
        Dim grid As DataGridView = DirectCast(Find(f, "FpSpread1"), DataGridView)
        grid.CurrentCell = grid(column, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub
End Class
