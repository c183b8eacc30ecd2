' Stand-in for the instrument maker's serial library RKCommLibrary: the bytes of one chunk read.
Public Class SerialEventArgs
    Inherits EventArgs

    Public ReadOnly Property ReceiveArray As Byte()

    Public Sub New(ByVal data As Byte())
        ReceiveArray = data
    End Sub
End Class
