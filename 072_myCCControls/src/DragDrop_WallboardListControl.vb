''' <summary>
''' A user control that fills itself with a drag-and-drop list pair typed to wallboard
''' configurations. It exposes that pair's two DevExpress list boxes and two header labels as its
''' own properties, and each getter and setter simply passes through to the inner pair. The field
''' initializer creates the pair before the constructor body runs, so it can be added and docked
''' right after InitializeComponent. Both header texts are then blanked through the forwarding
''' properties, leaving the headers empty until a caller sets them.
''' </summary>
Public Class DragDrop_WallboardListControl

    Private DragDropListPair As New DragDropListPairControl(Of VellaTo.Struct_WallboardConfiguration)

    Public Sub New()
        InitializeComponent()
        Controls.Add(DragDropListPair)
        DragDropListPair.Dock = DockStyle.Fill
        Me.AvailableElementsHeader.Text = ""
        Me.SelectedElementsHeader.Text = ""
    End Sub

    Public Property AvailableElements As DevExpress.XtraEditors.ListBoxControl
        Get
            Return DragDropListPair.AvailableElements
        End Get
        Set(value As DevExpress.XtraEditors.ListBoxControl)
            DragDropListPair.AvailableElements = value
        End Set
    End Property

    Public Property SelectedElements As DevExpress.XtraEditors.ListBoxControl
        Get
            Return DragDropListPair.SelectedElements
        End Get
        Set(value As DevExpress.XtraEditors.ListBoxControl)
            DragDropListPair.SelectedElements = value
        End Set
    End Property

    Public Property SelectedElementsHeader As DevExpress.XtraEditors.LabelControl
        Get
            Return DragDropListPair.SelectedElementsHeader
        End Get
        Set(value As DevExpress.XtraEditors.LabelControl)
            DragDropListPair.SelectedElementsHeader = value
        End Set
    End Property

    Public Property AvailableElementsHeader As DevExpress.XtraEditors.LabelControl
        Get
            Return DragDropListPair.AvailableElementsHeader
        End Get
        Set(value As DevExpress.XtraEditors.LabelControl)
            DragDropListPair.AvailableElementsHeader = value
        End Set
    End Property
End Class
