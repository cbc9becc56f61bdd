' Declares the lookup contract that the SNMP agent uses to read indicator values by ID.
Option Explicit On
Option Strict On

Public Interface IPerformanceIndicatorValues

    Function GetValue(ID As Integer) As Object

    ReadOnly Property Count As Integer

End Interface
