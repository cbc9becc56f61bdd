' Turns existing user controls into drop-down editors. Each repository item builds a popup
' container around the control it is given, docks it to fill, and sets that container as its
' PopupControl. EditValue is forwarded through the container's property to the hosted control, so
' this code keeps no value of its own. The base Leave event is raised again as OnLeave, with the
' repository item as sender.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors

Module FilterClasses

    ''' <summary>
    ''' Repository item whose drop-down shows a BannedNumbersControl inside a FilterControl.
    ''' </summary>
    Friend Class FilterPopupControl
        Inherits RepositoryItemPopupContainerEdit

        Public Event OnLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' Created in the constructor. EditValue reads and writes its FilterList, which maps to the
        ''' hosted control's Filters.
        ''' </summary>
        Public WithEvents BN As FilterControl

        Public Sub New(BNC As BannedNumbersControl)
            ' The given control is moved into this new container, so one BannedNumbersControl
            ' instance cannot serve two of these items at once.
            BN = New FilterControl(BNC)
            PopupControl = BN
            BN.Dock = DockStyle.Fill
        End Sub

        Public Property EditValue As List(Of String)
            Get
                Return BN.FilterList
            End Get
            Set(value As List(Of String))
                BN.FilterList = value
            End Set
        End Property

        ''' <summary>
        ''' Raised with this item as sender and the base event's arguments passed through unchanged.
        ''' </summary>
        Private Sub BN_Leave(sender As Object, e As System.EventArgs) Handles MyBase.Leave
            RaiseEvent OnLeave(Me, e)
        End Sub
    End Class

    ''' <summary>
    ''' Popup container that holds the given BannedNumbersControl across its whole client area.
    ''' </summary>
    Friend Class FilterControl
        Inherits DevExpress.XtraEditors.PopupContainerControl

        ''' <summary>
        ''' Supplied by the caller, not created here.
        ''' </summary>
        Private Filter As BannedNumbersControl

        Public Property FilterList() As List(Of String)
            Get
                Return Filter.Filters
            End Get
            Set(ByVal value As List(Of String))
                Filter.Filters = value
            End Set
        End Property

        Public Sub New(Filter As BannedNumbersControl)
            Me.Filter = Filter
            ' Once added, this container is the parent and fill docking makes the control resize
            ' with the popup.
            Me.Controls.Add(Me.Filter)
            Me.Filter.Dock = DockStyle.Fill

            With Me.Filter
                ' Both captions get the same localized "Filter" text.
                .FiltersGB.Text = wellevex.Localization.Localizer.Localize("Filter")
                .FiltersConfig.Text = wellevex.Localization.Localizer.Localize("Filter")
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Repository item that works like FilterPopupControl but edits one ContactDataElement through
    ''' an AttachedDataControl.
    ''' </summary>
    Friend Class AttachedDataPopupControl
        Inherits RepositoryItemPopupContainerEdit

        Public Event OnLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        Public WithEvents AttachedDataControl As FilterAttachedDataControl

        Public Sub New(BNC As AttachedDataControl)
            Me.AttachedDataControl = New FilterAttachedDataControl(BNC)
            PopupControl = Me.AttachedDataControl
            Me.AttachedDataControl.Dock = DockStyle.Fill
        End Sub

        Public Property EditValue As VellaTo.GeneralDefinitions.ContactDataElement
            Get
                Return Me.AttachedDataControl.AttachedData
            End Get
            Set(value As VellaTo.GeneralDefinitions.ContactDataElement)
                Me.AttachedDataControl.AttachedData = value
            End Set
        End Property

        ''' <summary>
        ''' Raises OnLeave with this item as sender when the base Leave event fires.
        ''' </summary>
        Private Sub BN_Leave(sender As Object, e As System.EventArgs) Handles MyBase.Leave
            RaiseEvent OnLeave(Me, e)
        End Sub
    End Class

    ''' <summary>
    ''' Popup container holding an AttachedDataControl. Unlike FilterControl, it sets no captions.
    ''' </summary>
    Friend Class FilterAttachedDataControl
        Inherits DevExpress.XtraEditors.PopupContainerControl

        Private Filter As AttachedDataControl

        Public Property AttachedData() As VellaTo.GeneralDefinitions.ContactDataElement
            Get
                Return Filter.AttachedData
            End Get
            Set(ByVal value As VellaTo.GeneralDefinitions.ContactDataElement)
                Filter.AttachedData = value
            End Set
        End Property

        Public Sub New(Filter As AttachedDataControl)
            Me.Filter = Filter
            Me.Controls.Add(Me.Filter)
            Me.Filter.Dock = DockStyle.Fill
        End Sub
    End Class

End Module
