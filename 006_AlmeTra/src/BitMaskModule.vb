''' <summary>
''' Helpers that pack several on/off flags into one Integer, where each flag is normally a distinct
''' power of two.
''' </summary>
Friend Module BitmaskModule

#Region "Bitmask Functionality"

    ''' <summary>
    ''' A bitmask is used to check and set multiple values (flags) using a single number.
    ''' This function accepts in a value and if a flag is set.  It returns true or false.
    ''' </summary>
    ''' <param name="aintValue">
    ''' The number that represents the bit mask.
    ''' </param>
    ''' <param name="aintFlagToCheck">
    ''' The number which represents the bit being tested.
    ''' </param>
    ''' <returns></returns>
    Public Function GetIsFlagSet(ByVal aintValue As Integer, ByVal aintFlagToCheck As Integer) As Boolean
        Dim blnReturnValue As Boolean = False

        ' OR-ing the flag in leaves the value unchanged only if every bit of the flag is already
        ' set. With value 5 (101), flag 4 gives 5, so True; flag 2 gives 7, so False. A multi-bit
        ' flag needs all its bits set, and flag 0 is always True.
        Dim intCheckAgainst As Integer = aintValue Or aintFlagToCheck

        blnReturnValue = (intCheckAgainst = aintValue)

        Return blnReturnValue
    End Function

    ''' <summary>
    ''' Return the number to which the passed flag has been set.
    ''' </summary>
    ''' <param name="aintCurrentBitmask">
    ''' The bitmask without a flag set.
    ''' </param>
    ''' <param name="aintFlagToSet">
    ''' The flag to set.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetFlag(ByVal aintCurrentBitmask As Integer, ByVal aintFlagToSet As Integer) As Integer
        Return (aintCurrentBitmask Or aintFlagToSet)
    End Function

    ''' <summary>
    ''' Return the number to which the passed flag has been unset.
    ''' </summary>
    ''' <param name="aintCurrentBitmask">
    ''' The bitmask with a flag set.
    ''' </param>
    ''' <param name="aintFlagToUnSet">
    ''' The flag to unset.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UnSetFlag(ByVal aintCurrentBitmask As Integer, ByVal aintFlagToUnSet As Integer) As Integer
        ' Clears every bit of the flag and leaves the rest unchanged. Unsetting a flag that is not
        ' set returns the same value.
        Return (aintCurrentBitmask And Not aintFlagToUnSet)
    End Function
#End Region

End Module
