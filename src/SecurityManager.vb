''' <summary>
''' Gives this PC's serial number and checks activation codes against it.
''' </summary>
Public Class SecurityManager

    ''' <summary>
    ''' A number derived from this PC's name, the same on every run.
    ''' </summary>
    Public Function GetSerial() As Long
        Dim serial As Long = 0
        For Each character As Char In Environment.MachineName.ToUpperInvariant()
            serial = (serial * 31 + AscW(character)) Mod 100000000
        Next
        Return serial
    End Function

    ''' <summary>
    ''' True only for the activation code of this PC's serial number.
    ''' </summary>
    Public Function CheckKey(ByVal code As Long) As Boolean
        Return code = New KeyGenerator().GenerateKey(GetSerial())
    End Function

End Class
