''' <summary>
''' Drives the import dialog as a user does: Import.Execute opens it, the step runs once it
''' shows, and every message box is read and closed with its first button.
''' </summary>
Public Class Ui
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>The files to choose, in order, in the file dialogs that open.</summary>
    Public Shared ReadOnly Files As New Queue(Of String)

    Public Shared Function Run(ByVal UserStep As Action(Of Form)) As Boolean
        Messages.Clear()
        ' Two timers: Mono does not raise a timer's Tick again while its handler runs, and the
        ' step's handler waits inside the dialog's message boxes.
        Dim Boxes As New Timer With {.Interval = 50}
        AddHandler Boxes.Tick,
            Sub()
                For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name = "MessageBoxForm").ToList()
                    Messages.Add(CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)))
                    Box.Close()
                Next
                For Each Chooser As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name = "DialogForm").ToList()
                    Chooser.Controls.OfType(Of ComboBox)().Last(Function(C) C.GetType() Is GetType(ComboBox)).Text = Files.Dequeue()
                    Chooser.Controls.OfType(Of Button)().First(Function(B) B.Text = "Open").PerformClick()
                Next
            End Sub
        Dim Starter As New Timer With {.Interval = 50}
        AddHandler Starter.Tick,
            Sub()
                Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) TypeOf F Is frmImport AndAlso F.Visible)
                If Dialog Is Nothing Then Return
                Starter.Stop()
                UserStep(Dialog)
                ' A step that leaves the dialog open ends it as a user closes the window.
                If Dialog.Visible Then Dialog.Close()
            End Sub
        ' An exception that escapes the dialog closes it and fails the test.
        Dim Failure As Exception = Nothing
        Dim OnFailure As Threading.ThreadExceptionEventHandler =
            Sub(Sender, E)
                Failure = E.Exception
                For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    Open.Close()
                Next
            End Sub
        AddHandler Application.ThreadException, OnFailure
        Boxes.Start()
        Starter.Start()
        Try
            Run = New Import().Execute("Firma", "Kadry", "KadryCommon", "Biznesmen")
        Finally
            RemoveHandler Application.ThreadException, OnFailure
            Boxes.Dispose()
            Starter.Dispose()
        End Try
        If Failure IsNot Nothing Then Throw New InvalidOperationException("The dialog failed", Failure)
    End Function

    Public Shared Function Find(Of T As Control)(ByVal Dialog As Form, ByVal Name As String) As T
        Return CType(Dialog.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>Selects a tab and chooses File with the button that opens the file dialog.</summary>
    Public Shared Sub Choose(ByVal Dialog As Form, ByVal Tab As Integer, ByVal Button As String, ByVal File As String)
        Find(Of TabControl)(Dialog, "TabControl1").SelectedIndex = Tab
        Files.Enqueue(File)
        ' A user reaches only a button that lies inside its tab page.
        Dim Chooser As Button = Find(Of Button)(Dialog, Button)
        Assert.True(Chooser.Parent.ClientRectangle.Contains(Chooser.Bounds), Button & " lies outside its tab page")
        Chooser.PerformClick()
    End Sub

    ''' <summary>Selects a tab and clicks Wykonaj.</summary>
    Public Shared Sub Wykonaj(ByVal Dialog As Form, ByVal Tab As Integer)
        Find(Of TabControl)(Dialog, "TabControl1").SelectedIndex = Tab
        Find(Of Button)(Dialog, "btnOK").PerformClick()
    End Sub
End Class
