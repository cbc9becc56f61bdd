' Edits one ContactDataElement's key, position, visibility flag and caller-data flag through
' labelled editors. Setting the property fills the editors and keeps the object. Reading it writes
' the editor values back onto that same object, but only when a key has been entered.
Imports wellevex.Localization

Public Class AttachedDataControl

    Private _AttachedData As VellaTo.GeneralDefinitions.ContactDataElement

    Property AttachedData As VellaTo.GeneralDefinitions.ContactDataElement

        Get
            ' The stored instance itself is changed and returned, not a copy.
            Dim Result = _AttachedData
            If Me.KeyValue.EditValue IsNot Nothing Then
                Result.Position = CInt(Me.PositionValue.EditValue)
                Result.Key = CStr(Me.KeyValue.EditValue)
                Result.IsSenderData = Me.IsCallerDataCB.Checked
                Result.IsVisible = Me.IsVisibleCB.Checked
            End If
            Return Result
        End Get
        Set(value As VellaTo.GeneralDefinitions.ContactDataElement)
            If value IsNot Nothing Then
                Me.KeyValue.EditValue = value.Key
                Me.PositionValue.EditValue = value.Position
                Me.IsVisibleCB.Checked = value.IsVisible
                Me.IsCallerDataCB.Checked = value.IsSenderData
            Else
                ' A Nothing value stores a new empty element, but the editors keep showing their
                ' previous values.
                value = New VellaTo.GeneralDefinitions.ContactDataElement
            End If
            _AttachedData = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Labels are localized once, after InitializeComponent has created them.
        Me.KeyLBL.Text = Localizer.Localize("Key")
        Me.PositionLBL.Text = Localizer.Localize("Position")
        Me.IsVisibleCB.Text = Localizer.Localize("IsVisible")
        Me.IsCallerDataCB.Text = Localizer.Localize("IsCallerData")

    End Sub

End Class
