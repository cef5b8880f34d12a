' Test, set and clear bit flags in an Integer bitmask, returning new values rather than changing
' the arguments.
Option Infer Off
Option Explicit On

Friend Module BitmaskModule

    Public Function GetIsFlagSet(ByVal aintValue As Integer, ByVal aintFlagToCheck As Integer) As Boolean
        ' True only if every bit of the flag is already set in the value; a zero flag always tests
        ' True.
        Return aintValue = (aintValue Or aintFlagToCheck)
    End Function

    Public Function SetFlag(ByVal aintCurrentBitmask As Integer, ByVal aintFlagToSet As Integer) As Integer
        Return aintCurrentBitmask Or aintFlagToSet
    End Function

    Public Function UnSetFlag(ByVal aintCurrentBitmask As Integer, ByVal aintFlagToUnSet As Integer) As Integer
        Return aintCurrentBitmask And Not (aintFlagToUnSet)
    End Function
End Module
