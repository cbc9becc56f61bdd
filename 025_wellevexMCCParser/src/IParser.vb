Imports System.Collections.Generic

Public Interface IParser
    ''' <summary>
    ''' Einzulesende Expression. Funktion müssen in Klammern gesetzt sein. bsp. zb nötig - IF, SQRT
    ''' </summary>
    Property FormulaString As String

    ''' <summary>
    ''' Namen und Typen der Elemente die genutzt werden können um eine Expression zu berechnen. 
    ''' Formatierung erfolgt als Propertyname oder fieldname zb. VAR1.PROP1 oder VAR1.field1 oder nur VAR1. 
    ''' </summary>
    Property Symbols As Dictionary(Of String, Object)

    ''' <summary>
    ''' die Erwarteten Datentypen für das Relultat
    ''' </summary>
    Property ValidResultTypes As IEnumerable(Of Type)

    ''' <summary>
    ''' Erzeugt den Paser und prüft die Expression Variable.
    ''' On Error hols ErrorString
    ''' </summary>
    Sub Compile()

    ''' <summary>
    ''' Fehler String nach Compile
    ''' </summary>
    ReadOnly Property ErrorString As String

    ''' <summary>
    ''' In ExpressionParser this is the type the delegate returns. It is String when the value was
    ''' converted, and Nothing after a failed compile.
    ''' </summary>
    ReadOnly Property ResultType As Type

    ''' <summary>
    ''' The delegate takes no arguments. It is Nothing until Compile succeeds.
    ''' </summary>
    ReadOnly Property LambdaExpression() As [Delegate]

End Interface
