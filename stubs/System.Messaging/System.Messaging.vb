' Stands in for Microsoft Message Queuing (MSMQ), a Windows service that these machines lack.
' The machine's private queues are kept in the folder MSMQ of its temp folder, so that every
' program on the machine sees them: a folder per queue, a file per message with its label and body.
' A body is written as XML, as MSMQ's default formatter writes it.

Public Class MessageQueue
    Inherits ComponentModel.Component
    Implements IEnumerable

    Private Shared ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "MSMQ")
    Private ReadOnly folder As String

    Public Property MessageReadPropertyFilter As New MessagePropertyFilter
    Public Property SynchronizingObject As ComponentModel.ISynchronizeInvoke

    ''' <summary>The path without the machine part, such as Private$\Mac.</summary>
    Public ReadOnly Property QueueName As String

    Public Sub New()
    End Sub

    ''' <param name="queuePath">Such as .\Private$\Mac: the machine, then the queue.</param>
    Public Sub New(queuePath As String)
        QueueName = queuePath.Substring(queuePath.IndexOf("\"c) + 1)
        folder = Path.Combine(Store, QueueName.Substring(QueueName.IndexOf("\"c) + 1))
    End Sub

    Public Shared Function Exists(queuePath As String) As Boolean
        Return Directory.Exists(New MessageQueue(queuePath).folder)
    End Function

    Public Shared Function Create(queuePath As String) As MessageQueue
        Dim queue As New MessageQueue(queuePath)
        Directory.CreateDirectory(queue.folder)
        Return queue
    End Function

    Public Shared Function GetPrivateQueuesByMachine(machineName As String) As MessageQueue()
        Return Directory.CreateDirectory(Store).GetDirectories() _
            .Select(Function(queueFolder) New MessageQueue(machineName & "\Private$\" & queueFolder.Name)).ToArray()
    End Function

    ''' <summary>Stores the object as XML under the label; the file is named by the time of sending, so that names sort oldest first.</summary>
    Public Sub Send(obj As Object, label As String)
        Dim written = Path.Combine(folder, DateTime.UtcNow.Ticks.ToString("D19") & Guid.NewGuid().ToString("N") & ".tmp")
        Using writer As New BinaryWriter(File.Create(written))
            writer.Write(label)
            XmlMessageFormatter.Write(writer.BaseStream, obj)
        End Using
        File.Move(written, Path.ChangeExtension(written, ".msg"))
    End Sub

    ''' <summary>Takes out the oldest message, waiting up to the timeout for one to come.</summary>
    Public Function Receive(timeout As TimeSpan) As Message
        Dim deadline = DateTime.UtcNow + timeout
        Do
            For Each messageFile In MessageFiles()
                Dim taken = messageFile & ".taken"
                Try
                    File.Move(messageFile, taken)
                Catch ex As FileNotFoundException ' another receiver took it first
                    Continue For
                End Try
                Dim received = ReadMessage(taken)
                File.Delete(taken)
                Return received
            Next
            If DateTime.UtcNow >= deadline Then Throw New MessageQueueException(MessageQueueErrorCode.IOTimeout, "No message came to " & QueueName & " in time.")
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>The waiting messages, oldest first; none is removed.</summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return MessageFiles().Select(AddressOf ReadMessage).GetEnumerator()
    End Function

    Private Function MessageFiles() As String()
        Dim files = Directory.GetFiles(folder, "*.msg")
        Array.Sort(files, StringComparer.Ordinal)
        Return files
    End Function

    Private Shared Function ReadMessage(messageFile As String) As Message
        Using reader As New BinaryReader(File.OpenRead(messageFile))
            Dim label = reader.ReadString()
            Return New Message(label, New MemoryStream(reader.ReadBytes(CInt(reader.BaseStream.Length - reader.BaseStream.Position))))
        End Using
    End Function
End Class

Public Class Message
    Public ReadOnly Property Label As String
    Public ReadOnly Property BodyStream As Stream
    Public Property Formatter As XmlMessageFormatter

    ''' <summary>The body, read back by the formatter that the receiver sets.</summary>
    Public ReadOnly Property Body As Object
        Get
            BodyStream.Position = 0
            Return Formatter.Read(BodyStream)
        End Get
    End Property

    Friend Sub New(label As String, bodyStream As Stream)
        Me.Label = label
        Me.BodyStream = bodyStream
    End Sub
End Class

Public Class MessagePropertyFilter
    Public Property LookupId As Boolean
End Class

''' <summary>Writes a body as XML; reads it back as the one of its target types that the XML holds.</summary>
Public Class XmlMessageFormatter
    Private ReadOnly targetTypes As Type()

    Public Sub New(targetTypes As Type())
        Me.targetTypes = targetTypes
    End Sub

    Friend Shared Sub Write(body As Stream, obj As Object)
        Call New XmlSerializer(obj.GetType()).Serialize(body, obj)
    End Sub

    Friend Function Read(body As Stream) As Object
        Using reader = XmlReader.Create(body)
            For Each targetType In targetTypes
                Dim serializer As New XmlSerializer(targetType)
                If serializer.CanDeserialize(reader) Then Return serializer.Deserialize(reader)
            Next
        End Using
        Throw New InvalidOperationException("The message body is none of the formatter's target types.")
    End Function
End Class

Public Class MessageQueueException
    Inherits Exception

    Public ReadOnly Property MessageQueueErrorCode As MessageQueueErrorCode

    Friend Sub New(errorCode As MessageQueueErrorCode, message As String)
        MyBase.New(message)
        Me.MessageQueueErrorCode = errorCode
    End Sub
End Class

Public Enum MessageQueueErrorCode
    IOTimeout
End Enum
