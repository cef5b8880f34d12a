' Generic helpers for reference types, most of them extension methods, covering null handling,
' casting, equality and XML serialization. The null helpers choose between a supplied value or
' delegate by whether the receiver is Nothing, and they invoke a delegate only on the branch
' taken. The As and ViaInterface helpers all go through TryCastInto, which gives Nothing for a
' null source or a failed cast. They differ only in whether they return the result, run an action
' or throw InvalidCastException. The XML helpers refuse a generic argument that lacks
' SerializableAttribute.
Option Infer Off
Option Explicit On

Imports System.Runtime.CompilerServices

Public Module ClassModule

#Region "Constructor if not constructed."

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IsConstructed(Of T As Class)(aobjObject As T) As Boolean
        Return aobjObject IsNot Nothing
    End Function
    <DebuggerNonUserCode()>
    Public Function IsNotConstructed(Of T As Class)(aobjObject As T) As Boolean
        Return aobjObject Is Nothing
    End Function
    <DebuggerNonUserCode()>
    <Extension()>
    Public Function ConstructIfNeeded(Of T As {Class, New})(ByRef aobjObject As T) As T
        If aobjObject Is Nothing Then
            aobjObject = New T
        End If
        Return aobjObject
    End Function
    <DebuggerNonUserCode()>
    Public Function ConstructIfNeeded(Of T As Class)(ByRef aobjObject As T, adelConstructor As Func(Of T)) As T
        If aobjObject Is Nothing Then
            aobjObject = adelConstructor.Invoke()
        End If
        Return aobjObject
    End Function

#End Region

#Region "If Null Use..."

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfNullUse(Of T As Class)(aobjObject As T, aobjAlternate As T) As T
        If aobjObject IsNot Nothing Then
            Return aobjObject
        Else
            Return aobjAlternate
        End If
    End Function
    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfNullUse(Of T As Class)(aobjObject As T, aobjAlternate As Func(Of T)) As T
        If aobjObject IsNot Nothing Then
            Return aobjObject
        Else
            Return aobjAlternate.Invoke
        End If
    End Function
    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfNullUse(Of T As Class, V)(aobjObject As T, aobjBreakWithReturnValue As V, otherwiseUseValueFrom As Func(Of T, V)) As V
        If aobjObject IsNot Nothing Then
            Return otherwiseUseValueFrom(aobjObject)
        Else
            Return aobjBreakWithReturnValue
        End If
    End Function
    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfNullUse(Of T As Class, V)(aobjObject As T, aobjBreakWithReturnValue As V, otherwiseUseValue As V) As V
        If aobjObject IsNot Nothing Then
            Return otherwiseUseValue
        Else
            Return aobjBreakWithReturnValue
        End If
    End Function

#End Region

#Region "If Is Constructed Use..."

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfIsConstructed(Of T As Class, V)(aobjObject As T, adelUseFunction As Func(Of T, V)) As V
        ' For a Nothing receiver this yields V's default, so when V is Integer the result is 0
        ' rather than a null.
        Return If(aobjObject Is Nothing, Nothing, adelUseFunction(aobjObject))
    End Function

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfIsConstructed(Of T As Class, V)(aobjObject As T, aIsConstructedValue As V, aIsNullValue As V) As V
        If aobjObject IsNot Nothing Then
            Return aIsConstructedValue
        Else
            Return aIsNullValue
        End If
    End Function

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfIsConstructed(Of T As Class, V)(aobjObject As T, adelUseFunction As Func(Of T, V), aobjElseValue As V) As V
        If aobjObject Is Nothing Then
            Return aobjElseValue
        Else
            Return adelUseFunction(aobjObject)
        End If
    End Function

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function IfIsConstructed(Of T As Class, V)(aobjObject As T, adelUseFunction As Func(Of T, V), adelElseValueFunction As Func(Of V)) As V
        If aobjObject Is Nothing Then
            Return adelElseValueFunction.Invoke
        Else
            Return adelUseFunction(aobjObject)
        End If
    End Function

    <DebuggerNonUserCode()>
    <Extension()>
    Public Sub IfIsConstructed(Of T As Class, V)(aobjObject As T, adelUseFunction As Action(Of T))
        If aobjObject IsNot Nothing Then
            adelUseFunction.Invoke(aobjObject)
        End If
    End Sub
    <DebuggerNonUserCode()>
    <Extension()>
    Public Sub IfIsConstructed(Of T As Class, V)(aobjObject As T, adelUseFunction As Action(Of T), adelElseFunction As Action)
        If aobjObject Is Nothing Then
            adelElseFunction.Invoke
        Else
            adelUseFunction.Invoke(aobjObject)
        End If
    End Sub


#End Region

#Region "Casting"

    <DebuggerNonUserCode()>
    Public Function TryCastInto(Of T As Class, tobjDataType As Class)(aobjSource As T, ByRef aobjTarget As tobjDataType) As Boolean
        If aobjSource Is Nothing Then
            aobjTarget = Nothing
        Else
            aobjTarget = TryCast(aobjSource, tobjDataType)
        End If
        Return aobjTarget IsNot Nothing
    End Function

    <DebuggerNonUserCode()>
    Public Function TryCastFrom(Of tobjDataType As Class)(ByRef aobjTarget As tobjDataType, aobjSource As Object) As Boolean
        If aobjSource Is Nothing Then
            aobjTarget = Nothing
        Else
            aobjTarget = TryCast(aobjSource, tobjDataType)
        End If
        Return aobjTarget IsNot Nothing
    End Function

    <DebuggerNonUserCode()>
    Public Function [As](Of T As Class, V As {Class, T})(aobjObject As T) As V
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            Return lobjTargetCast
        Else
            Return Nothing
        End If
    End Function
    <DebuggerNonUserCode()>
    Public Sub [As](Of T As Class, V As {Class, T})(aobjObject As T, adelAction As Action(Of V))
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            adelAction.Invoke(lobjTargetCast)
        End If
    End Sub

    <DebuggerNonUserCode()>
    Public Function AsOrThrow(Of T As Class, V As {Class, T})(aobjObject As T) As V
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            Return lobjTargetCast
        Else
            Throw New InvalidCastException( _
             String.Format("The source object type {0} can not be cast to the target type {1}.", _
                        GetType(T).FullName, _
                        GetType(V).FullName))
        End If
    End Function
    <DebuggerNonUserCode()>
    Public Sub AsOrThrow(Of T As Class, V As {Class, T})(aobjObject As T, adelAction As Action(Of V))
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            adelAction.Invoke(lobjTargetCast)
        Else
            Throw New InvalidCastException( _
             String.Format("The source object type {0} can not be cast to the target type {1}.", _
                           GetType(T).FullName, _
                           GetType(V).FullName))
        End If
    End Sub
    <DebuggerNonUserCode()>
    Public Function ViaInterface(Of T As Class, V As Class)(aobjObject As T) As V
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            Return lobjTargetCast
        Else
            Return Nothing
        End If
    End Function
    <DebuggerNonUserCode()>
    Public Sub ViaInterface(Of T As Class, V As Class)(aobjObject As T, adelAction As Action(Of V))
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            adelAction.Invoke(lobjTargetCast)
        End If
    End Sub

    <DebuggerNonUserCode()>
    Public Function ViaInterfaceOrThrow(Of T As Class, V As Class)(aobjObject As T) As V
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            Return lobjTargetCast
        Else
            Throw New InvalidCastException( _
             String.Format("The source object type {0} can not be cast to the target type {1}.", _
                        GetType(T).FullName, _
                        GetType(V).FullName))
        End If
    End Function
    <DebuggerNonUserCode()>
    Public Sub ViaInterfaceOrThrow(Of T As Class, V As Class)(aobjObject As T, adelAction As Action(Of V))
        Dim lobjTargetCast As V = Nothing
        If TryCastInto(Of T, V)(aobjObject, lobjTargetCast) Then
            adelAction.Invoke(lobjTargetCast)
        Else
            Throw New InvalidCastException( _
             String.Format("The source object type {0} can not be cast to the target type {1}.", _
                           GetType(T).FullName, _
                           GetType(V).FullName))

        End If
    End Sub

#End Region

#Region "Equals"

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function DoesNotEqual(Of T As Class)(aobjObject1 As T, aobjObject2 As T) As Boolean
        Return Not Object.Equals(aobjObject1, aobjObject2)
    End Function
#End Region

#Region "Serialization"
    ''' <summary>
    ''' Objects must be marked as Serializable
    ''' </summary>
    Public Function SerializeToXML(Of T As Class)(aobjInput As T) As String
        Dim lobjXmlSerializer As System.Xml.Serialization.XmlSerializer
        Dim lstrXML As New System.Text.StringBuilder
        ' The attribute is looked up on the generic argument T, not on the runtime type of the
        ' input.
        If Attribute.IsDefined(GetType(T), GetType(SerializableAttribute)) Then
            Using lobjWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(lstrXML)
                lobjXmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(T))
                lobjXmlSerializer.Serialize(lobjWriter, aobjInput)
            End Using
        Else
            Throw New Exception("Type does not contain the Serializable attribute.")
        End If
        ' The builder is read only after the Using block has disposed the writer, which flushes
        ' the buffered XML into it.
        Return lstrXML.ToString()
    End Function
    ''' <summary>
    ''' Objects must be marked as Serializable
    ''' </summary>
    Public Function DeserializeXML(Of T As Class)(ByRef aobjOutput As T, astrSerializedObject As String) As Boolean
        ' Cleared first, so the caller is left with Nothing when deserialization throws or yields
        ' no T.
        aobjOutput = Nothing
        Dim lobjXmlSerializer As System.Xml.Serialization.XmlSerializer
        If Attribute.IsDefined(GetType(T), GetType(SerializableAttribute)) Then
            ' The string is encoded as UTF-8 bytes and read back from memory; malformed XML makes
            ' Deserialize throw, and that exception propagates.
            Using lobjStream As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(astrSerializedObject))
                lobjXmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(T))
                aobjOutput = TryCast(lobjXmlSerializer.Deserialize(lobjStream), T)
                ' The function result is assigned here rather than returned, and it is True only
                ' when the deserialized object is a T.
                DeserializeXML = IsConstructed(aobjOutput)
            End Using
        Else
            Throw New Exception("Type does not contain the Serializable attribute.")
        End If
    End Function

#End Region

End Module
