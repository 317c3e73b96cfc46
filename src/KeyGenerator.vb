''' <summary>
''' Computes the activation code of a serial number.
''' </summary>
Public Class KeyGenerator

    Public Function GenerateKey(ByVal serial As Long) As Long
        Return (serial * 7919 + 104729) Mod 9999991
    End Function

End Class
