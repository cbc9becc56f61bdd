' Contract for formula text that can be compiled, with a read-only error string.
Imports VellaTo

Public Interface IFormula
    Property FormulaString As String
    ReadOnly Property ErrorString As String
    Sub Compile()
End Interface
