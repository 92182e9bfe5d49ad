''' <summary>
''' Activation serials. FromBase36 reads a base-36 number. SerialFromKey would give the activation
''' key of a module key and machine number; the maker's algorithm is not part of this code, so it
''' gives a new random value on every call, which no entered or stored key can equal: every
''' activation key is refused and the programs stay unlicensed.
''' </summary>
Public Module modSerial

    Public Function FromBase36(ByVal strValue As String) As Long
        Const strDigits As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim lngResult As Long = 0
        For Each chDigit As Char In strValue.ToUpper
            Dim intDigit As Integer = strDigits.IndexOf(chDigit)
            If intDigit < 0 Then Throw New FormatException("NOT A BASE-36 NUMBER: " & strValue)
            lngResult = lngResult * 36 + intDigit
        Next
        Return lngResult
    End Function

    Public Function SerialFromKey(ByVal lngKey As Long) As String
        Return Guid.NewGuid.ToString("N").ToUpper
    End Function

End Module
