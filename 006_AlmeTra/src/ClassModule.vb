Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Null, construction, cast and XML helpers for reference types only. Every generic parameter is
''' constrained to Class, so value types cannot be passed. DebuggerNonUserCode makes the debugger
''' step over these methods when Just My Code is on, so breakpoints and stepping land in the caller.
''' </summary>
Public Module ClassModule

#Region "ConstructIfNeeded()"

    ''' <summary>
    ''' Checks to see if an object is a valid object and returns TRUE if it
    ''' has been constructed and FALSE if it has not.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject">An object that is either set to NULL or contains a value.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsConstructed(Of T As Class)(ByVal aobjObject As T) As Boolean
        Return (Not aobjObject Is Nothing)
    End Function

    ''' <summary>
    ''' Checks to see if an object is NULL and returns TRUE if the object
    ''' has not been constructed yet.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsNotConstructed(Of T As Class)(ByVal aobjObject As T) As Boolean
        Return (aobjObject Is Nothing)
    End Function

    ''' <summary>
    ''' This function checks to see if an object has been constructed.  If an
    ''' object has been constructed this function will return the current value.
    ''' If the object hasn't been constructed, the function will do so and return
    ''' the constructed object.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and handles the
    ''' construction when needed.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function ConstructIfNeeded(Of T As {Class, New})(ByRef aobjObject As T) As T
        ' The parameter is ByRef, so the caller's variable gets the new instance. Later calls on
        ' that variable return the same object rather than a fresh one.
        If (IsNotConstructed(Of T)(aobjObject)) Then
            aobjObject = New T()
        End If

        Return aobjObject
    End Function

    ''' <summary>
    ''' This function checks to see if an object has been constructed.  If an
    ''' object has been constructed this function will return the current value.
    ''' If the object hasn't been constructed, the function will do so using the provided constructor and return
    ''' the constructed object.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelConstructor"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and handles the 
    ''' construction if needed.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function ConstructIfNeeded(Of T As Class)(ByRef aobjObject As T, ByVal adelConstructor As Func(Of T)) As T
        If (IsNotConstructed(Of T)(aobjObject)) Then
            ' The constructor delegate runs only when the variable is Nothing. If the delegate
            ' itself returns Nothing, the variable stays Nothing and Nothing is returned. A
            ' Nothing delegate fails only on the null path.
            aobjObject = adelConstructor.Invoke()
        End If

        Return aobjObject
    End Function

#End Region

#Region "DefaultIfNull()"

    ''' <summary>
    ''' This function will check to see if the object has been constructed.
    ''' If so then the function returns the current value.  If the object
    ''' hasn't been constructed then the function returns the default
    ''' value that is passed in.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="aobjAlternate"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfNullUse(Of T As Class)(ByVal aobjObject As T, ByVal aobjAlternate As T) As T
        ' The alternate is returned as is and may itself be Nothing. It is not stored back,
        ' because aobjObject is ByVal.
        If (IsConstructed(Of T)(aobjObject)) Then
            Return aobjObject
        Else
            Return aobjAlternate
        End If
    End Function

    ''' <summary>
    ''' This function will check to see if the object has been constructed.
    ''' If so then the function returns the current value.  If the object
    ''' hasn't been constructed then the function returns the default
    ''' value that is passed in.
    '''
    ''' This functional will construct whatever is passed to it if executed.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="aobjAlternate"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfNullUse(Of T As Class)(ByVal aobjObject As T, ByVal aobjAlternate As Func(Of T)) As T
        If (IsConstructed(Of T)(aobjObject)) Then
            Return aobjObject
        Else
            ' The factory runs only when aobjObject is Nothing, so a costly default is never built
            ' when a value exists. Its result is not written back to the caller's variable.
            Return aobjAlternate.Invoke()
        End If
    End Function

    ''' <summary>
    ''' Check to see if the this object has been constructed.  If it has, then
    ''' the value of the passed object is used in the funciton.  If this object
    ''' has NOT been constructed the passed breaking value is returned and the
    ''' function exits.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="aobjBreakWithReturnValue"></param>
    ''' <param name="otherwiseUseValueFrom"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfNullUse(Of T As Class, V)(ByVal aobjObject As T, ByVal aobjBreakWithReturnValue As V, ByVal otherwiseUseValueFrom As Func(Of T, V)) As V
        If (IsConstructed(Of T)(aobjObject) = True) Then
            ' The accessor is called only with a non-null object, so it can read members without
            ' its own null check. When aobjObject is Nothing, the break value is returned and the
            ' accessor never runs.
            Return otherwiseUseValueFrom.Invoke(aobjObject)
        Else
            Return aobjBreakWithReturnValue
        End If
    End Function

    ''' <summary>
    ''' Check to see if the this object has been constructed.  If it has, then the
    ''' value of the otherwiseUseValue is used in the funciton.  If this object
    ''' has NOT been constructed the passed breaking value is returned and the
    ''' function exits.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="aobjBreakWithReturnValue"></param>
    ''' <param name="otherwiseUseValue"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfNullUse(Of T As Class, V)(ByVal aobjObject As T, ByVal aobjBreakWithReturnValue As V, ByVal otherwiseUseValue As V) As V
        ' Unlike the Func overload, both values are evaluated by the caller before this call,
        ' whatever the outcome. Use the Func overload when computing the value needs aobjObject to
        ' be non-null.
        If (IsConstructed(Of T)(aobjObject) = True) Then
            Return otherwiseUseValue
        Else
            Return aobjBreakWithReturnValue
        End If
    End Function

#End Region

#Region "Generic IF statement"

    ''' <summary>
    ''' Check to see if the this object has been constructed.  If it has, then
    ''' the function is executed and the result returned.  If the object has NOT been
    ''' constructed then the default value of for the data type is returned
    '''(i.e. - Boolean = False... Integer = 0... String = Empty String... etc...)
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelUseFunction"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfIsConstructed(Of T As Class, V)(ByVal aobjObject As T, ByVal adelUseFunction As Func(Of T, V)) As V
        If (ClassModule.IsNotConstructed(Of T)(aobjObject)) Then
            ' Nothing converts to the default of V: False for Boolean, 0 for Integer, and Nothing
            ' for reference types, including String. It is not an empty string.
            Return Nothing
        Else
            Return adelUseFunction.Invoke(aobjObject)
        End If
    End Function

    ''' <summary>
    ''' Check to see if the this object has been constructed.  If it has, then
    ''' the passed value is used/returned.  If the object has NOT been
    ''' constructed then the second value is used/returned.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="aIsConstructedValue"></param>
    ''' <param name="aIsNullValue"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfIsConstructed(Of T As Class, V)(ByVal aobjObject As T, ByVal aIsConstructedValue As V, ByVal aIsNullValue As V) As V
        ' Both candidate values are evaluated by the caller before this call, so neither may
        ' depend on aobjObject being non-null.
        If (IsConstructed(Of T)(aobjObject)) Then
            Return aIsConstructedValue
        Else
            Return aIsNullValue
        End If
    End Function

    ''' <summary>
    ''' Check to see if the this object has been constructed.  If it has, then
    ''' the function is executed and the result returned.  If the object has NOT been
    ''' constructed then the passed value is used/returned.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelUseFunction"></param>
    ''' <param name="aobjElseValue"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfIsConstructed(Of T As Class, V)(ByVal aobjObject As T, ByVal adelUseFunction As Func(Of T, V), ByVal aobjElseValue As V) As V
        ' The else value is already evaluated, while the delegate runs only for a non-null object.
        If (ClassModule.IsNotConstructed(Of T)(aobjObject)) Then
            Return aobjElseValue
        Else
            Return adelUseFunction.Invoke(aobjObject)
        End If
    End Function

    ''' <summary>
    ''' Check to see if the this object has been constructed.  If it has, then
    ''' the passed Func is executed and the resulting value is used/returned.
    ''' If the object has NOT been constructed then the second function is executed and the resulting value
    ''' from that function is used/returned.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelUseFunction"></param>
    ''' <param name="adelElseValueFunction"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IfIsConstructed(Of T As Class, V)(ByVal aobjObject As T, ByVal adelUseFunction As Func(Of T, V), ByVal adelElseValueFunction As Func(Of V)) As V
        ' Exactly one of the two delegates runs, so each may have side effects without the other
        ' firing.
        If (ClassModule.IsNotConstructed(Of T)(aobjObject)) Then
            Return adelElseValueFunction.Invoke()
        Else
            Return adelUseFunction.Invoke(aobjObject)
        End If
    End Function

    ''' <summary>
    ''' Check if an object has been constructed.  If it has, then
    ''' the action is executed.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelUseFunction"></param>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Sub IfIsConstructed(Of T As Class, V)(ByVal aobjObject As T, ByVal adelUseFunction As Action(Of T))
        If (ClassModule.IsConstructed(Of T)(aobjObject)) Then
            ' Nothing happens for a null object; no action is invoked and no error is raised.
            adelUseFunction.Invoke(aobjObject)
        End If
    End Sub

    ''' <summary>
    ''' Checks if an object has been constructed.  If it has, then
    ''' the action is executed. If it has NOT, the other action is executed.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelUseFunction"></param>
    ''' <param name="adelElseFunction"></param>
    ''' <remarks>
    ''' Simplifies checking to see if an object has been constructed and setting a default value.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Sub IfIsConstructed(Of T As Class, V)(ByVal aobjObject As T, ByVal adelUseFunction As Action(Of T), ByVal adelElseFunction As Action)
        If (ClassModule.IsNotConstructed(Of T)(aobjObject)) Then
            ' Exactly one of the two actions runs for any input.
            adelElseFunction.Invoke()
        Else
            adelUseFunction.Invoke(aobjObject)
        End If
    End Sub

#End Region

#Region "As"

    ''' <summary>
    ''' This function attempts to cast an object to the passed type.  If
    ''' successful, the function returns TRUE with the typeToCastInto
    ''' parameter containing a reference to the newly cast object.  If
    ''' the cast is NOT successful the functions returns FALSE with the
    ''' typeToCastInto parameter structure in its default state (empty).
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="tobjDataType"></typeparam>
    ''' <param name="aobjSource"></param>
    ''' <param name="aobjTarget"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Allows for a safe cast operation.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function TryCastInto(Of T As Class, tobjDataType As Class)(ByVal aobjSource As T, ByRef aobjTarget As tobjDataType) As Boolean
        ' The target is always assigned, so whatever the caller's variable held before is
        ' overwritten, even when the cast fails.
        If (IsNotConstructed(Of T)(aobjSource)) Then
            aobjTarget = Nothing
        Else
            ' TryCast tests the runtime type of the object, not the declared type T. It yields
            ' Nothing instead of throwing when the object is not a tobjDataType.
            aobjTarget = TryCast(aobjSource, tobjDataType)
        End If

        ' True exactly when the target ended up non-null. A null source and a failed cast both
        ' give False and cannot be told apart.
        Return (IsConstructed(Of tobjDataType)(aobjTarget))
    End Function

    ''' <summary>
    ''' This function attempts to cast the source object into the same type
    ''' as the target object.  If successful, the function returns TRUE with
    ''' the aobjTarget parameter containing a reference to the newly cast object.
    ''' If the cast is NOT successful the functions returns FALSE with the
    ''' aobjTarget parameter structure in its default state (empty).
    ''' </summary>
    ''' <typeparam name="tobjDataType"></typeparam>
    ''' <param name="aobjTarget"></param>
    ''' <param name="aobjSource"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' This function will attempt to set the target object as the same type as the
    ''' passed source by assigning the target to the source if it is assignable within
    ''' the confines of polymorphism. (i.e. - object of base type B inherits from A. 
    ''' A can be assigned to B (A will act as only B's A aspects. B's B aspect will
    ''' merely default by this) , but B can not be assinged to A (A does not contain
    ''' B's B aspects)).
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function TryCastFrom(Of tobjDataType As Class)(ByRef aobjTarget As tobjDataType, ByVal aobjSource As Object) As Boolean
        If (aobjSource Is Nothing) Then
            aobjTarget = Nothing
        Else
            ' The source is typed Object, so any value can be passed, including a boxed value
            ' type. Only a tobjDataType instance, or one derived from it, yields True.
            aobjTarget = TryCast(aobjSource, tobjDataType)
        End If

        Return (IsConstructed(Of tobjDataType)(aobjTarget))
    End Function

    ''' <summary>
    ''' This funciton will attempt to cast the passed object into a different
    ''' type.  If successful, the newly cast object is returned.  If not
    ''' successful a Nothing value is returned.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function [As](Of T As Class, V As {Class, T})(aobjObject As T) As V
        Dim objReturnValue As V = Nothing

        ' V must derive from T, so this overload only narrows a reference down the hierarchy. A
        ' null input and a failed cast both return Nothing.
        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            Return objReturnValue
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' This funciton will attempt to cast the passed object into a different
    ''' type.  If successful, the delegate methods action is executed.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelAction"></param>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Sub [As](Of T As Class, V As {Class, T})(aobjObject As T, adelAction As Action(Of V))
        Dim objReturnValue As V = Nothing

        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            ' The action receives a non-null V. For a null object or a failed cast it is skipped
            ' silently.
            adelAction.Invoke(objReturnValue)
        End If
    End Sub

    ''' <summary>
    ''' This funciton will attempt to cast the passed object into a different
    ''' type.  If successful, the newly cast object is returned.  If not
    ''' successful an error is thrown.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function AsOrThrow(Of T As Class, V As {Class, T})(aobjObject As T) As V
        Dim objReturnValue As V = Nothing

        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            Return objReturnValue
        Else
            ' The message names the declared types T and V, not the runtime type of the object. A
            ' Nothing object also ends up here, because TryCastInto returns False for it.
            Throw New InvalidCastException(String.Format("The source object type {0} can not be cast to the target type {1}.", GetType(T).FullName(), GetType(V).FullName))
        End If
    End Function

    ''' <summary>
    ''' This funciton will attempt to cast the passed object into a different
    ''' type.  If successful, the delegate method action is executed.  If 
    ''' not successful an error is thrown.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelAction"></param>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Sub AsOrThrow(Of T As Class, V As {Class, T})(aobjObject As T, adelAction As Action(Of V))
        Dim objReturnValue As V = Nothing

        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            adelAction.Invoke(objReturnValue)
        Else
            ' Also thrown for a Nothing object, before the action could run.
            Throw New InvalidCastException(String.Format("The source object type {0} can not be cast to the target type {1}.", GetType(T).FullName(), GetType(V).FullName))
        End If
    End Sub

    ''' <summary>
    ''' Attempts to cast the object into the passed interface if the object implements
    ''' the interface.
    ''' Returns the newly cast object as long as the object implements the interface.  If not
    ''' the function returns a NOTHING value.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function ViaInterface(Of T As Class, V As Class)(aobjObject As T) As V
        Dim objReturnValue As V = Nothing

        ' V has no relation to T here, which is what allows casting to an interface the declared
        ' type does not implement. Whether the cast succeeds is decided by the runtime type.
        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            Return objReturnValue
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Attempts to cast the object into the passed interface if the object implements
    ''' the interface.
    ''' If the object does implement the interface, the passed action is invoked.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelAction"></param>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Sub ViaInterface(Of T As Class, V As Class)(aobjObject As T, adelAction As Action(Of V))
        Dim objReturnValue As V = Nothing

        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            ' Skipped silently for Nothing or when the runtime type does not implement V.
            adelAction.Invoke(objReturnValue)
        End If
    End Sub

    ''' <summary>
    ''' Attempts to cast the object into the passed interface if the object implements
    ''' the interface.
    ''' Returns the cast object as long as the object implements the interface.  If not
    ''' an error is thrown.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function ViaInterfaceOrThrow(Of T As Class, V As Class)(aobjObject As T) As V
        Dim objReturnValue As V = Nothing

        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            Return objReturnValue
        Else
            ' A Nothing object throws here too, with a message that names the declared types only.
            Throw New InvalidCastException(String.Format("The source object type {0} can not be cast to the target type {1}.", GetType(T).FullName(), GetType(V).FullName))
        End If
    End Function

    ''' <summary>
    ''' Attempts to cast the object into the passed interface if the object implements
    ''' the interface.
    ''' Returns the cast object as long as the object implements the interface.  If not
    ''' an error is thrown.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <typeparam name="V"></typeparam>
    ''' <param name="aobjObject"></param>
    ''' <param name="adelAction"></param>
    ''' <remarks>
    ''' Simplifies casting of function calls.
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Sub ViaInterfaceOrThrow(Of T As Class, V As Class)(aobjObject As T, adelAction As Action(Of V))
        Dim objReturnValue As V = Nothing

        If (ClassModule.TryCastInto(Of T, V)(aobjObject, objReturnValue)) Then
            adelAction.Invoke(objReturnValue)
        Else
            Throw New InvalidCastException(String.Format("The source object type {0} can not be cast to the target type {1}.", GetType(T).FullName(), GetType(V).FullName))
        End If
    End Sub

#End Region

#Region "DoesNotEquals()"

    ''' <summary>
    ''' Return a Boolean value of TRUE if the two objects DO NOT equal.  FALSE if the two objects DO equal.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjObject1"></param>
    ''' <param name="aobjObject2"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Simplifies comparing (i.e. - comparing <> Nothing for objects) objects 
    ''' </remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function DoesNotEqual(Of T As Class)(ByVal aobjObject1 As T, ByVal aobjObject2 As T) As Boolean
        ' Object.Equals(a, b) is True when both are Nothing and False when only one is. Otherwise
        ' it defers to a.Equals(b), so overridden Equals methods are respected.
        Return (Not System.Object.Equals(aobjObject1, aobjObject2))
    End Function

#End Region

#Region "SerializeDeserialize"

    ''' <summary>
    ''' Serialize the object.  Returned the XML of the object if the object being serialized contains the
    ''' Serializable function header information.  Otherwise an error is thrown for use unless the 
    ''' Serializable header information is added to the type being serialized.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjInput">The object whose public properties are to be serialized.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SerializeToXML(Of T As Class)(ByVal aobjInput As T) As String
        Dim objBuilder As New StringBuilder()

        ' This module rejects any type without Serializable before XmlSerializer runs. The check
        ' is made on the declared type T, not on the runtime type of aobjInput.
        If (Attribute.IsDefined(GetType(T), GetType(SerializableAttribute))) Then
            ' The writer must be disposed before objBuilder.ToString() runs. Disposal flushes any
            ' buffered output into the builder, so reading it earlier could return partial XML.
            Using objXMLWriter As XmlWriter = XmlWriter.Create(objBuilder)
                Dim overview = New XmlSerializer(GetType(T))
                overview.Serialize(objXMLWriter, aobjInput)
            End Using
        Else
            Throw New Exception("Type does not contain the Serializable attribute.")
        End If

        Return objBuilder.ToString()
    End Function

    ''' <summary>
    ''' Attempt to Deserialize and XML document into the passed class object.
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="aobjOutput">The object that values are to be deserialized into.</param>
    ''' <param name="astrSerializedObject">The serialized (xml) values.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeserializeXML(Of T As Class)(ByRef aobjOutput As T, ByVal astrSerializedObject As String) As Boolean
        aobjOutput = Nothing

        If (Attribute.IsDefined(GetType(T), GetType(SerializableAttribute))) Then
            ' The string is encoded as UTF-8 bytes. A Nothing string throws from GetBytes, and
            ' malformed XML throws from Deserialize, so neither returns False.
            Using objStream = New MemoryStream(Encoding.UTF8.GetBytes(astrSerializedObject))
                Dim overview = New XmlSerializer(GetType(T))
                ' TryCast gives Nothing instead of throwing when the root element deserializes to
                ' something other than T.
                aobjOutput = TryCast(overview.Deserialize(objStream), T)
                Return IsConstructed(Of T)(aobjOutput)
            End Using
        Else
            Throw New Exception("Type does not contain the Serializable attribute.")
        End If
    End Function

#End Region

End Module
