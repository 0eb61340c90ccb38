Imports System.Reflection

''' <summary>
''' Uses a program as its user does: starts it through its entry point (My.Application opens
''' FrmMain), works its main window once it is open, answers its modal dialogs in turn and keeps
''' what its message boxes said.
''' </summary>
Public Class Ui
    Private WithEvents Ticker As New Timer With {.Interval = 50}
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private Handled As Form
    Private Failure As Exception
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>Starts the program of TMain, runs use on its open main window, then closes it.</summary>
    Public Shared Function Run(Of TMain As Form)(ByVal use As Action(Of TMain, Ui)) As Ui
        Dim dialogs As New Ui
        Dim failure As Exception = Nothing
        Dim started As Boolean
        Dim onIdle As EventHandler =
            Sub(sender, e)
                Dim main As TMain = Application.OpenForms.OfType(Of TMain).FirstOrDefault(Function(f) f.Visible)
                If started OrElse main Is Nothing Then Return
                started = True
                Try
                    use(main, dialogs)
                Catch ex As Exception
                    failure = ex
                End Try
                If Not main.IsDisposed Then main.Close()
            End Sub
        AddHandler Application.Idle, onIdle
        dialogs.Ticker.Start()
        Try
            GetType(TMain).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Finally
            RemoveHandler Application.Idle, onIdle
            dialogs.Ticker.Dispose()
        End Try
        failure = If(failure, dialogs.Failure)
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return dialogs
    End Function

    ''' <summary>Answers the next dialogs, one answer each; a dialog with no answer left is closed.</summary>
    Public Sub Answer(ByVal ParamArray steps As Action(Of Form)())
        For Each s As Action(Of Form) In steps
            Answers.Enqueue(s)
        Next
    End Sub

    Public Shared Function Press(ByVal caption As String) As Action(Of Form)
        Return Sub(dialog) AllControls(dialog).OfType(Of Button).First(Function(b) b.Text = caption).PerformClick()
    End Function

    ''' <summary>Types the file name into a file dialog and accepts it.</summary>
    Public Shared Function Choose(ByVal fileName As String) As Action(Of Form)
        Return Sub(dialog)
                   AllControls(dialog).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialog Is Nothing OrElse dialog Is Handled Then Return
        Handled = dialog
        ' A file dialog shows the same form each time: once hidden, it is a new dialog.
        AddHandler dialog.VisibleChanged, Sub() If Not dialog.Visible Then Handled = Nothing
        Dim text As FieldInfo = dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
        Dim answer As Action(Of Form) = If(Answers.Count > 0, Answers.Dequeue(), Sub(d) d.Close())
        ' Answered from the message loop, so that a dialog which the answer opens is answered too.
        dialog.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    answer(dialog)
                Catch ex As Exception
                    Failure = ex
                    dialog.Close()
                End Try
            End Sub))
    End Sub
End Class

''' <summary>The machine file of the stand-ins, one of the test's own.</summary>
Public Module Machine
    ''' <summary>Points the stand-ins at a new machine file holding that machine.</summary>
    Public Sub Use(ByVal machine As XElement)
        Dim sFile As String = IO.Path.GetTempFileName()
        machine.Save(sFile)
        Environment.SetEnvironmentVariable("MACHINE_XML", sFile)
    End Sub

    ''' <summary>The example machine of stubs/, with these accounts or objects added.</summary>
    Public Sub Example(ByVal ParamArray added As XElement())
        Dim machine As XElement = XElement.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "machine.xml"))
        machine.Add(added)
        Use(machine)
    End Sub

    ''' <summary>The stored account (by name) or metabase object (by path), or Nothing.</summary>
    Public Function Stored(ByVal key As String) As XElement
        Return XElement.Load(Environment.GetEnvironmentVariable("MACHINE_XML")).Elements.FirstOrDefault(Function(e) e.@name = key OrElse e.@path = key)
    End Function

    Public Function Prop(ByVal key As String, ByVal name As String) As String
        Return Stored(key).Elements("property").FirstOrDefault(Function(p) p.@name = name)?.Value
    End Function
End Module
