' Extension helpers for IDictionary that add entries without throwing on duplicate or null keys,
' copy selected keys between dictionaries, and build new dictionaries from pairs. Each adding path
' ends in AddSafe, whose override flag decides whether an existing key keeps its value. Key
' selection goes through the ToList overload that takes keys, and HasItems guards against null or
' empty inputs.
Option Infer Off
Option Explicit On

Imports System.Runtime.CompilerServices

Public Module DictionaryModule

    <DebuggerNonUserCode()>
    <Extension()>
    Public Sub AddRange(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjKeyValuePairs As IEnumerable(Of KeyValuePair(Of TKey, TValue)), Optional ablnOverrideValue As Boolean = False)
        ' A null or empty source is a no-op; each pair goes through AddSafe, so when the source
        ' repeats a key the first value stays unless overriding is on.
        If aobjKeyValuePairs.HasItems Then
            For Each lobjKeyValuePair As KeyValuePair(Of TKey, TValue) In aobjKeyValuePairs
                aobjDictionary.AddSafe(lobjKeyValuePair.Key, lobjKeyValuePair.Value, ablnOverrideValue)
            Next
        End If
    End Sub
    <Extension()>
    <DebuggerNonUserCode()>
    Public Sub AddRange(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), ParamArray aobjKeyValuePairs() As KeyValuePair(Of TKey, TValue))
        ' Existing values are never overridden, since the override flag is left at its default.
        aobjDictionary.AddRange(aobjKeyValuePairs.ToList)
    End Sub
    <Extension()>
    <DebuggerNonUserCode()>
    Public Sub AddRange(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjSourceDictionary As IDictionary(Of TKey, TValue), aobjKeys As IEnumerable(Of TKey), Optional ablnOverrideValue As Boolean = False)
        ' An empty key list copies nothing here, even though ToList would read it as all keys;
        ' keys that the source lacks are skipped.
        If aobjSourceDictionary.HasItems AndAlso aobjKeys.HasItems Then
            aobjDictionary.AddRange(aobjSourceDictionary.ToList(aobjKeys), ablnOverrideValue)
        End If
    End Sub
    <Extension()>
    <DebuggerNonUserCode()>
    Public Sub AddRange(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjSourceDictionary As IDictionary(Of TKey, TValue), ablnOverrideValues As Boolean, ParamArray aobjKeys As TKey())
        ' The keys come last as a ParamArray, so the override flag has to be passed explicitly
        ' before them.
        aobjDictionary.AddRange(aobjSourceDictionary, aobjKeys, ablnOverrideValues)
    End Sub
    <Extension()>
    <DebuggerNonUserCode()>
    Public Sub AddSafe(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjKey As TKey, aobjValue As TValue, Optional ablnOverrideValue As Boolean = False)
        ' A null key is silently ignored; for value-type keys this test always passes.
        If aobjKey IsNot Nothing Then

            ' An existing key keeps its value unless overriding is on, e.g. {a:1} plus (a,2) stays
            ' 1, or becomes 2 with the flag.
            If aobjDictionary.ContainsKey(aobjKey) Then
                If ablnOverrideValue Then aobjDictionary(aobjKey) = aobjValue
            Else
                aobjDictionary.Add(aobjKey, aobjValue)
            End If
        End If
    End Sub
    <Extension()>
    <DebuggerNonUserCode()>
    Public Sub AddSafe(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjKeyValuePair As KeyValuePair(Of TKey, TValue), Optional ablnOverrideValue As Boolean = False)
        aobjDictionary.AddSafe(aobjKeyValuePair.Key, aobjKeyValuePair.Value, ablnOverrideValue)
    End Sub

    <Extension()>
    <DebuggerNonUserCode()>
    Public Function DoesNotContainKey(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjKey As TKey) As Boolean
        ' Returns False for a Nothing dictionary, so a missing dictionary does not count as
        ' lacking the key.
        Return aobjDictionary.IsConstructed AndAlso Not aobjDictionary.ContainsKey(aobjKey)
    End Function

    <Extension()>
    <DebuggerNonUserCode()>
    Public Sub RemoveIfContains(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), aobjKey As TKey)
        ' This is a no-op for a null or empty dictionary and for a key that is not present.
        If aobjDictionary.HasItems AndAlso aobjDictionary.ContainsKey(aobjKey) Then aobjDictionary.Remove(aobjKey)
    End Sub

#Region "ToList()"
    <Extension()>
    <DebuggerNonUserCode()>
    Public Function ToList(Of TKey, TValue)(aobjDictionary As IDictionary(Of TKey, TValue), _
                                            aobjKeys As IEnumerable(Of TKey)) As IList(Of KeyValuePair(Of TKey, TValue))

        ' A null or empty key list returns every pair in the dictionary.
        If aobjKeys Is Nothing OrElse aobjKeys.Count = 0 Then
            Return aobjDictionary.ToList
        ElseIf aobjDictionary.IsConstructed Then
            ' Results follow the order of the keys; absent keys are dropped and repeated keys
            ' repeat, e.g. keys b, x, a over {a:1, b:2} give (b,2), (a,1).
            Return (From objKey In aobjKeys
                    Where CBool(aobjDictionary.ContainsKey(objKey))
                    Select New KeyValuePair(Of TKey, TValue)(objKey, aobjDictionary(objKey))).ToList
        Else
            Return New List(Of KeyValuePair(Of TKey, TValue))
        End If
    End Function
#End Region


    <Extension()>
    <DebuggerNonUserCode()>
    Public Function CreateDictionary(Of TKey, TValue)(aobjKeyValuePairs As IEnumerable(Of KeyValuePair(Of TKey, TValue))) As IDictionary(Of TKey, TValue)
        Dim lobjNewDictionary As Dictionary(Of TKey, TValue) = Nothing
        ' Null or empty input returns Nothing, not an empty dictionary; otherwise
        ' ConstructIfNeeded creates the instance in place through ByRef, and duplicate keys keep
        ' their first value.
        If aobjKeyValuePairs.HasItems Then
            lobjNewDictionary.ConstructIfNeeded
            lobjNewDictionary.AddRange(aobjKeyValuePairs, False)
        End If
        Return lobjNewDictionary
    End Function
    <DebuggerNonUserCode()>
    Public Function CreateDictionary(Of TKey, TValue)(ParamArray aobjKeyValuePairs() As KeyValuePair(Of TKey, TValue)) As IDictionary(Of TKey, TValue)
        ' The pairs are copied to a list and passed to the IEnumerable overload, so calling with
        ' no arguments returns Nothing.
        Return aobjKeyValuePairs.ToList.CreateDictionary
    End Function


End Module
