<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DialogTests
    ''' <summary>
    ''' For tabs 0, 1 and 3, Wykonaj with nothing chosen shows only "Nie wybrano bazy" and leaves
    ''' the dialog and fraFIle visible. Cancel then closes it, so Run gives False.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub WykonajWithNoSourceChosenRefusesAndStaysOpen(ByVal Tab As Integer)
        Dim StillOpen As Boolean = False
        Dim Result As Boolean = Ui.Run(
            Sub(Dialog)
                Ui.Wykonaj(Dialog, Tab)
                StillOpen = Dialog.Visible AndAlso Ui.Find(Of GroupBox)(Dialog, "fraFIle").Visible
                Ui.Find(Of Button)(Dialog, "btnCancel").PerformClick()
            End Sub)
        Assert.Equal({"Nie wybrano bazy"}, Ui.Messages)
        Assert.True(StillOpen)
        Assert.False(Result)
    End Sub

    <Fact>
    Public Sub AnulujMakesExecuteReturnFalse()
        ' Cancel alone closes the dialog with False and shows no message.
        Assert.False(Ui.Run(Sub(Dialog) Ui.Find(Of Button)(Dialog, "btnCancel").PerformClick()))
        Assert.Empty(Ui.Messages)
    End Sub
End Class
