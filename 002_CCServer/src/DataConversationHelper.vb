' Converts raw database values, passed as Object and possibly Nothing or DBNull, into typed values
' with a fixed fallback for missing data: 0, False, String.Empty, Date.MinValue, or Nothing for
' the class lookups.
Imports wellevex.CoreLib

Public Module DataConversationHelper

    ''' <summary>
    ''' Looks the ID up in VIPClassAdminTasks.Get_VIPClasses; an ID not found there yields a new
    ''' instance carrying only that ID, so the ID is not lost. Nothing or DBNull gives Nothing, and
    ''' a non-numeric value makes CInt throw.
    ''' </summary>
    Public Function getVIPClass(value As Object) As VellaTo.GeneralDefinitions.Struct_VIPClass
        getVIPClass = Nothing
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            If VIPClassAdminTasks.Get_VIPClasses.ContainsKey(CInt(value)) Then
                getVIPClass = VIPClassAdminTasks.Get_VIPClasses(CInt(value))
            Else
                getVIPClass = New VellaTo.GeneralDefinitions.Struct_VIPClass With {.ID = CInt(value)}
            End If
        Else
            getVIPClass = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same pattern as getVIPClass, using PhoneClassAdminTasks.Get_PhoneClasses as the lookup
    ''' table.
    ''' </summary>
    Public Function getConversationClass(value As Object) As VellaTo.GeneralDefinitions.Struct_ConversationClass
        getConversationClass = Nothing
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            If PhoneClassAdminTasks.Get_PhoneClasses.ContainsKey(CInt(value)) Then
                getConversationClass = PhoneClassAdminTasks.Get_PhoneClasses(CInt(value))
            Else
                getConversationClass = New VellaTo.GeneralDefinitions.Struct_ConversationClass With {.ID = CInt(value)}
            End If
        Else
            getConversationClass = Nothing
        End If
    End Function

    ''' <summary>
    ''' CInt rounds fractions to the nearest even number (2.5 gives 2, 3.5 gives 4) and throws on
    ''' overflow or non-numeric text.
    ''' </summary>
    Public Function getInteger(value As Object) As Integer
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            getInteger = CInt(value)
        Else
            getInteger = 0
        End If
    End Function

    Public Function getLong(value As Object) As Long
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            getLong = CLng(value)
        Else
            getLong = 0
        End If
    End Function

    Public Function getDouble(value As Object) As Double
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            getDouble = CDbl(value)
        Else
            getDouble = 0
        End If
    End Function

    ''' <summary>
    ''' Nothing assigned to a Date is Date.MinValue, which the Duration property then subtracts like
    ''' any other time.
    ''' </summary>
    Public Function getDateTime(value As Object) As Date
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            getDateTime = CDate(value)
        Else
            getDateTime = Nothing
        End If
    End Function

    Public Function getString(value As Object) As String
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            getString = CStr(value)
        Else
            getString = String.Empty
        End If
    End Function

    ''' <summary>
    ''' For numeric values CBool gives False only for 0, and True for any other number.
    ''' </summary>
    Public Function getBoolean(value As Object) As Boolean
        If Not value Is Nothing AndAlso Not IsDBNull(value) Then
            getBoolean = CBool(value)
        Else
            getBoolean = False
        End If
    End Function
End Module
