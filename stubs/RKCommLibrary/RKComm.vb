' Stand-in for the instrument maker's serial library RKCommLibrary, which can't be had here. It
' holds only the members modIrDA calls. The port is opened as a character device with a
' FileStream, because Mono's SerialPort cannot open a pseudo-terminal; a background thread reads
' it and raises OnComm with each chunk. RKCOMM_PORT names the port of the instrument's USB adapter.
Imports System.IO
Imports System.Threading

Public Class RKComm
    Private readStream As FileStream
    Private writeStream As FileStream

    Public Property PortName As String = ""

    Public Event OnComm(ByVal sender As Object, ByVal e As SerialEventArgs)

    Public Sub New()
    End Sub

    Public Sub New(ByVal portName As String, ByVal n As Integer)
        Me.PortName = portName
    End Sub

    Public Shared Function GetUsbSerials(ByVal id As String) As String()
        Dim port As String = Environment.GetEnvironmentVariable("RKCOMM_PORT")
        If String.IsNullOrEmpty(port) Then Return New String() {}
        Return New String() {port}
    End Function

    Public Shared Function GetPortNames() As String()
        Return System.IO.Ports.SerialPort.GetPortNames()
    End Function

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return writeStream IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Leaves IsOpen False instead of throwing when the port can't be opened.
    ''' </summary>
    Public Sub Open()
        If IsOpen OrElse PortName = "" Then Return
        Try
            readStream = New FileStream(PortName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            writeStream = New FileStream(PortName, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Catch ex As Exception
            If readStream IsNot Nothing Then readStream.Close()
            readStream = Nothing
            Return
        End Try
        Dim reader As New Thread(AddressOf ReadLoop)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Public Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
        writeStream.Write(buffer, offset, count)
        writeStream.Flush()
    End Sub

    Private Sub ReadLoop()
        Dim buf(4095) As Byte
        Dim n As Integer
        Try
            Do
                n = readStream.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                Dim chunk(n - 1) As Byte
                Array.Copy(buf, chunk, n)
                RaiseEvent OnComm(Me, New SerialEventArgs(chunk))
            Loop
        Catch ex As IOException
        End Try
    End Sub
End Class
