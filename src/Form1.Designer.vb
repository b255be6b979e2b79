<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstMSMQ = New System.Windows.Forms.ListBox
        Me.btnEnviaMensagem = New System.Windows.Forms.Button
        Me.btnLeMensagem = New System.Windows.Forms.Button
        Me.MessageQueue1 = New System.Messaging.MessageQueue
        Me.txtMsg = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'lstMSMQ
        '
        Me.lstMSMQ.FormattingEnabled = True
        Me.lstMSMQ.Location = New System.Drawing.Point(12, 48)
        Me.lstMSMQ.Name = "lstMSMQ"
        Me.lstMSMQ.Size = New System.Drawing.Size(419, 212)
        Me.lstMSMQ.TabIndex = 0
        '
        'btnEnviaMensagem
        '
        Me.btnEnviaMensagem.Location = New System.Drawing.Point(12, 266)
        Me.btnEnviaMensagem.Name = "btnEnviaMensagem"
        Me.btnEnviaMensagem.Size = New System.Drawing.Size(115, 25)
        Me.btnEnviaMensagem.TabIndex = 1
        Me.btnEnviaMensagem.Text = "Enviar Mensagem"
        Me.btnEnviaMensagem.UseVisualStyleBackColor = True
        '
        'btnLeMensagem
        '
        Me.btnLeMensagem.Location = New System.Drawing.Point(316, 266)
        Me.btnLeMensagem.Name = "btnLeMensagem"
        Me.btnLeMensagem.Size = New System.Drawing.Size(115, 25)
        Me.btnLeMensagem.TabIndex = 1
        Me.btnLeMensagem.Text = "Ler Mensagem"
        Me.btnLeMensagem.UseVisualStyleBackColor = True
        '
        'MessageQueue1
        '
        Me.MessageQueue1.MessageReadPropertyFilter.LookupId = True
        Me.MessageQueue1.SynchronizingObject = Me
        '
        'txtMsg
        '
        Me.txtMsg.Location = New System.Drawing.Point(84, 22)
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(347, 20)
        Me.txtMsg.TabIndex = 2
        Me.txtMsg.Text = "Mensagem 1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Mensagem"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(447, 267)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(290, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Exibir Filas Particulares"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(447, 22)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(290, 239)
        Me.TreeView1.TabIndex = 6
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 304)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.btnLeMensagem)
        Me.Controls.Add(Me.btnEnviaMensagem)
        Me.Controls.Add(Me.lstMSMQ)
        Me.Name = "Form1"
        Me.Text = "Usando o MSMQ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstMSMQ As System.Windows.Forms.ListBox
    Friend WithEvents btnEnviaMensagem As System.Windows.Forms.Button
    Friend WithEvents btnLeMensagem As System.Windows.Forms.Button
    Friend WithEvents MessageQueue1 As System.Messaging.MessageQueue
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

End Class
