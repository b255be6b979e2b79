''' <summary>Each of Form1's jobs, clicked through its controls, on the queue .\Private$\Mac of the MSMQ stand-in.</summary>
Public Class Form1Tests
    Implements IDisposable

    Private Const QueuePath As String = ".\Private$\Mac"
    Private Const OtherQueuePath As String = ".\Private$\Testes"
    Private ReadOnly form As New usando_MSMQ.Form1()

    Public Sub New()
        ' Create leaves an existing folder in place; Receive with a zero timeout then takes
        ' messages until none is left and it throws, so each test starts with both queues empty
        ' even if an earlier run left files in the shared temp store.
        For Each name In {QueuePath, OtherQueuePath}
            Dim queue = MessageQueue.Create(name)
            Try
                Do
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ' the queue is empty
            End Try
        Next
        ' Shown so that the buttons can be selected, as PerformClick only raises Click on a button
        ' that can.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    ''' <summary>Clicks the button and returns the form's list.</summary>
    Private Function Press(buttonName As String) As ListBox.ObjectCollection
        CType(form.Controls(buttonName), Button).PerformClick()
        ' The live Items collection is returned, so entries from earlier clicks in the same test
        ' stay in it.
        Return CType(form.Controls("lstMSMQ"), ListBox).Items
    End Function

    <Fact>
    Public Sub SendLeavesEachMessageWaitingInTheQueue()
        Press("btnEnviaMensagem")
        Dim list = Press("btnEnviaMensagem")
        Assert.Equal(2, list.Count)
        ' Index 1 is the line for the second send.
        Assert.StartsWith("Msg::> Mensagem enviada para a fila. ", CStr(list(1)))
        ' Enumerating the queue reads messages without removing them, so both sends are still
        ' there.
        Assert.Equal({"Mac", "Mac"}, New MessageQueue(QueuePath).Cast(Of System.Messaging.Message)().Select(Function(m) m.Label))
    End Sub

    <Fact>
    Public Sub ReadTakesOutTheMessagesInTheOrderTheyWereSent()
        For Each sent In {"primeira", "segunda ação"}
            form.Controls("txtMsg").Text = sent
            Press("btnEnviaMensagem")
        Next
        Press("btnLeMensagem")
        Dim list = Press("btnLeMensagem")
        ' Entries 0 and 1 are the send lines, so the reads land at 2 and 3; the time may carry
        ' fractional seconds.
        Assert.Matches("^RE::> \d\d:\d\d:\d\d(\.\d+)?:primeira$", CStr(list(2)))
        Assert.Matches("^RE::> \d\d:\d\d:\d\d(\.\d+)?:segunda ação$", CStr(list(3)))
    End Sub

    <Fact>
    Public Sub ListShowsEachPrivateQueueWithTheMessagesStillWaiting()
        Press("btnEnviaMensagem")
        Press("btnEnviaMensagem")
        Press("btnLeMensagem")
        ' Written straight into the other queue's folder, as if by another program.
        Call New MessageQueue(OtherQueuePath).Send("de outro programa", "Outro")
        Press("Button1")
        Dim queues = CType(form.Controls("TreeView1"), TreeView).Nodes.Cast(Of TreeNode)()
        ' Two were sent and one was read, so one message remains.
        Assert.Equal({"Mac"}, queues.Single(Function(n) n.Text = "Private$\Mac").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Equal({"Outro"}, queues.Single(Function(n) n.Text = "Private$\Testes").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub ReadOnAnEmptyQueueShowsNoMessage()
        Press("btnEnviaMensagem")
        Press("btnLeMensagem")
        ' After one send line and one read line, the failed read is entry 2.
        Assert.Equal("Não há mensagens recebidas.", Press("btnLeMensagem")(2))
    End Sub
End Class
