Imports System.Messaging

Public Class Form1

    ''' <summary>
    ''' Only the send handler assigns mQ, so reading uses the queue opened by the last send.
    ''' </summary>
    Dim mQ As MessageQueue
    Dim mes As Message

#Region "Criando Fila de Mensagens"

    Private Sub btnEnviaMensagem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnviaMensagem.Click

        ' Body is time of day, a colon, then the text, e.g. "14:05:09.1234567:Mensagem 1".
        Dim mensagem As String = Now.TimeOfDay.ToString & ":" & txtMsg.Text

        'liberando a fila aberta no envio anterior
        If mQ IsNot Nothing Then mQ.Dispose()
        If MessageQueue.Exists(".\Private$\Mac") Then
            mQ = New MessageQueue(".\Private$\Mac")
        Else
            'se não existir esta fila, criamos
            mQ = MessageQueue.Create(".\Private$\Mac")
        End If

        'enviando a mensagem...

        mQ.Send(mensagem, "Mac")

        lstMSMQ.Items.Add("Msg::> Mensagem enviada para a fila. " & Now.TimeOfDay.ToString)

    End Sub

#End Region

#Region "Lendo uma mensagem"

    Private Sub btnLeMensagem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeMensagem.Click
        Try
            'Leitura de mensagem com três segundo de timeout, para evitar que o programa 
            'fique travado esperando mensagem indefinidamente !
            mes = mQ.Receive(New TimeSpan(0, 0, 3))

            'o texto foi enviado como String pelo formatador XML padrão
            mes.Formatter = New XmlMessageFormatter(New Type() {GetType(String)})

            'lendo todo o conteúdo da mensagem
            Dim s As String
            s = CStr(mes.Body)

            'jogando na tela o conteúdo da mensagem
            lstMSMQ.Items.Add("RE::> " & s)
        Catch ex As MessageQueueException When ex.MessageQueueErrorCode = MessageQueueErrorCode.IOTimeout
            lstMSMQ.Items.Add("Não há mensagens recebidas.")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Erro")
        End Try

    End Sub


#End Region


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Clearing first keeps node indexes aligned with sfilas for the lookup below.
            TreeView1.Nodes.Clear()
            TreeView1.BeginUpdate()
            ' Obtem todas as Filas Privadas existentes na máquina local
            Dim sfilas() As MessageQueue = MessageQueue.GetPrivateQueuesByMachine("localhost")
            Dim fila As MessageQueue
            Dim msg As Message
            For Each fila In sfilas
                Dim tn As New TreeNode
                tn.Text = fila.QueueName ' Nome da Fila Coomo será mostrado na Treeview
                tn.Tag = "Fila" ' Definindo como Fila
                TreeView1.Nodes.Add(tn) ' adiciona na Treeview
                ' Adiciona as mensagens da Fila
                For Each msg In fila
                    Dim nmsg As New TreeNode
                    nmsg.Tag = "Msg" ' Definindo como Mensagem
                    nmsg.Text = msg.Label  ' label da mensagem como será mostrado na TreeView
                    ' The parent node is found by the queue's position in sfilas, which works
                    ' because the tree was cleared and one node is added per queue in the same
                    ' order.
                    TreeView1.Nodes.Item(Array.IndexOf(sfilas, fila)).Nodes.Add(nmsg) ' adiciona ao parente
                Next

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Erro")
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub

End Class
