' Holds a serializable hot-key setup made of an on/off flag, a modifier key, and a map from each
' hot-key action to an integer. The protobuf member numbers 1 to 3 fix how the three stored fields
' are laid out when serialized. Equality compares all three parts, while And and Or merge two
' setups key by key over every value of the AvailableHotKeys enum.
Imports ProtoBuf

Namespace HotKeys

    <Serializable(), ProtoContract()> Public Class HotKeyConfiguration

        <ProtoMember(1)>
        Public ConfiguredHotKeys As New Dictionary(Of AvailableHotKeys, Integer)

        <ProtoMember(2)>
        Public HotkeysActive As Boolean
        ''' <summary>
        ''' Stored as a plain Integer so it serializes as field 3. The ModifierKey property casts it
        ''' to and from MODKEY, and new instances start at 1.
        ''' </summary>
        <ProtoMember(3)>
        Private _ModifierKey As Integer = 1


        Public Property ModifierKey As MODKEY
            Get
                Return DirectCast(_ModifierKey, MODKEY)
            End Get
            Set(value As MODKEY)
                _ModifierKey = value
            End Set
        End Property
        ''' <summary>
        ''' Two setups are equal when the modifier and the active flag match and either both maps
        ''' are null, or both have the same count and each enum value is absent from both or mapped
        ''' to the same integer in both.
        ''' </summary>
        Public Shared Operator =(A As HotKeyConfiguration, B As HotKeyConfiguration) As Boolean
            If A.ModifierKey <> B.ModifierKey Then
                Return False
            ElseIf A.HotkeysActive <> B.HotkeysActive Then
                Return False
            Else
                If A.ConfiguredHotKeys IsNot Nothing AndAlso B.ConfiguredHotKeys IsNot Nothing Then
                    If A.ConfiguredHotKeys.Count <> B.ConfiguredHotKeys.Count Then
                        Return False
                    Else
                        For Each i In [Enum].GetValues(GetType(AvailableHotKeys))
                            Dim Key As AvailableHotKeys = CType(i, AvailableHotKeys)
                            If A.ConfiguredHotKeys.ContainsKey(Key) AndAlso B.ConfiguredHotKeys.ContainsKey(Key) Then
                                If A.ConfiguredHotKeys(Key) <> B.ConfiguredHotKeys(Key) Then
                                    Return False
                                End If
                            ElseIf Not A.ConfiguredHotKeys.ContainsKey(Key) AndAlso Not B.ConfiguredHotKeys.ContainsKey(Key) Then
                                Continue For
                            Else
                                Return False
                            End If
                        Next
                    End If
                Else
                    If A.ConfiguredHotKeys Is Nothing AndAlso B.ConfiguredHotKeys Is Nothing Then
                        Return True
                    Else
                        Return False
                    End If

                End If

                Return True
            End If
        End Operator
        Public Shared Operator <>(a As HotKeyConfiguration, b As HotKeyConfiguration) As Boolean
            Return Not (a = b)
        End Operator
        ''' <summary>
        ''' The active flag is on only if both inputs have it on. A key present in both keeps the
        ''' larger value: a maps X to 3 and b maps X to 5, so the result is 5. A key found on only
        ''' one side is copied as is. ModifierKey is not taken from either input and keeps its
        ''' default of 1.
        ''' </summary>
        Public Shared Operator And(a As HotKeyConfiguration, b As HotKeyConfiguration) As HotKeyConfiguration

            Dim cfg As New HotKeyConfiguration With
            {
                .HotkeysActive = a.HotkeysActive And b.HotkeysActive
            }

            For Each i In [Enum].GetValues(GetType(AvailableHotKeys))
                Dim Key As AvailableHotKeys = CType(i, AvailableHotKeys)
                If a.ConfiguredHotKeys.ContainsKey(Key) AndAlso b.ConfiguredHotKeys.ContainsKey(Key) Then
                    If a.ConfiguredHotKeys(Key) >= b.ConfiguredHotKeys(Key) Then
                        cfg.ConfiguredHotKeys.Add(Key, a.ConfiguredHotKeys(Key))
                    Else
                        cfg.ConfiguredHotKeys.Add(Key, b.ConfiguredHotKeys(Key))
                    End If
                Else
                    If a.ConfiguredHotKeys.ContainsKey(Key) Then cfg.ConfiguredHotKeys.Add(Key, a.ConfiguredHotKeys(Key))
                    If b.ConfiguredHotKeys.ContainsKey(Key) Then cfg.ConfiguredHotKeys.Add(Key, b.ConfiguredHotKeys(Key))
                End If
            Next

            Return cfg

        End Operator
        ''' <summary>
        ''' The active flag is on if either input has it on. A key present in both keeps the smaller
        ''' value, so 3 against 5 gives 3. A key missing from either side is added with -1, so the
        ''' result has an entry for every enum value.
        ''' </summary>
        Public Shared Operator Or(a As HotKeyConfiguration, b As HotKeyConfiguration) As HotKeyConfiguration

            Dim cfg As New HotKeyConfiguration With
            {
                .HotkeysActive = a.HotkeysActive Or b.HotkeysActive
            }

            For Each i In [Enum].GetValues(GetType(AvailableHotKeys))
                Dim Key As AvailableHotKeys = CType(i, AvailableHotKeys)
                If a.ConfiguredHotKeys.ContainsKey(Key) AndAlso b.ConfiguredHotKeys.ContainsKey(Key) Then
                    If a.ConfiguredHotKeys(Key) <= b.ConfiguredHotKeys(Key) Then
                        cfg.ConfiguredHotKeys.Add(Key, a.ConfiguredHotKeys(Key))
                    Else
                        cfg.ConfiguredHotKeys.Add(Key, b.ConfiguredHotKeys(Key))
                    End If
                Else
                    cfg.ConfiguredHotKeys.Add(Key, -1)
                End If
            Next

            Return cfg
        End Operator
    End Class

End Namespace
