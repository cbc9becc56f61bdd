Imports DevExpress.XtraGauges.Win.Wizard
Imports VellaTo.Wallboard
Imports wellevex.Localization

''' <summary>
''' Wizard page of the state indicators: one row per state of the indicator with the upper bound
''' of the formula's value that shows it (StateConditions.IndexOf picks the first state whose bound
''' is not exceeded). The other designer steps do nothing, as in DigitalGaugeRangesDesigner.
''' </summary>
Public Class StateIndicatorRangeDesigner
    Inherits BaseGaugeDesignerPage

    Public ConditionsEditor As StateConditionsEditor

    Public Sub New(group As Integer, index As Integer, caption As String, Control As WallboardStateIndicatorControl)
        MyBase.New(group, index, caption, Nothing)
        ConditionsEditor = New StateConditionsEditor(Control.StateIndicatorComponent1.States.Select(Function(S) S.Name).ToList(), Control.Conditions)
        Controls.Add(ConditionsEditor)
        ConditionsEditor.Dock = DockStyle.Fill
    End Sub

    Protected Overrides Sub ApplyChanges()
    End Sub

    Protected Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsHidden() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property IsModified() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub LayoutChanged()
    End Sub

    Protected Overrides Sub OnCreate()
    End Sub

    Protected Overrides Sub OnDispose()
    End Sub

    Protected Overrides Sub OnSetDesignerControl(ByVal designer As GaugeDesignerControl)
    End Sub
End Class

''' <summary>
''' Grid of the states (read only) and their bounds; Conditions gives one StateCondition per row
''' with a bound, its Index being the state's position.
''' </summary>
Public Class StateConditionsEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}

    Public Sub New(States As List(Of String), Conditions As StateConditions)
        Controls.Add(Grid)
        Grid.Columns.Add("State", Localizer.Localize("State"))
        Grid.Columns.Add("Bound", Localizer.Localize("UpperBound"))
        Grid.Columns(0).ReadOnly = True
        For i As Integer = 0 To States.Count - 1
            Dim Condition = If(Conditions Is Nothing, Nothing, Conditions.Conditions.FirstOrDefault(Function(C) C.Index = i))
            Grid.Rows.Add(States(i), If(Condition Is Nothing, Nothing, CObj(Condition.Bound)))
        Next
    End Sub

    Public ReadOnly Property Conditions As StateConditions
        Get
            Dim Result As New StateConditions
            For Each Row As DataGridViewRow In Grid.Rows
                Dim Bound As Integer
                If Row.Cells(1).Value IsNot Nothing AndAlso Integer.TryParse(Row.Cells(1).Value.ToString, Bound) Then
                    Result.Conditions.Add(New VellaTo.StateCondition With {.Index = Row.Index, .Bound = Bound})
                End If
            Next
            Return Result
        End Get
    End Property
End Class
