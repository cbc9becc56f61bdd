''' <summary>
''' Holds a DragDropListPairControl whose element type is AdminProfile_ListItem, created before
''' InitializeComponent, then added to Controls and docked to fill. The constructor empties both
''' header texts via the forwarding header properties. Each property gets or sets the matching list
''' box or label of the inner pair directly, so a value assigned here replaces the control the pair
''' itself uses for its lists and headers.
''' </summary>
Public Class DragDrop_ManagerSkillsControls
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Sub New()
        DragDropListPair = New DragDropListPairControl(Of AdminProfile_ListItem)
        InitializeComponent()
        Me.Controls.Add(DragDropListPair)

        DragDropListPair.Dock = DockStyle.Fill
        AvailableElementsHeader.Text = ""
        SelectedElementsHeader.Text = ""
    End Sub
    Public Overloads Property AvailableElements() As DevExpress.XtraEditors.ListBoxControl
        Get
            Return DragDropListPair.AvailableElements
        End Get
        Set(ByVal value As DevExpress.XtraEditors.ListBoxControl)
            DragDropListPair.AvailableElements = value
        End Set
    End Property
    Public Overloads Property SelectedElements() As DevExpress.XtraEditors.ListBoxControl
        Get
            Return DragDropListPair.SelectedElements
        End Get
        Set(ByVal value As DevExpress.XtraEditors.ListBoxControl)
            DragDropListPair.SelectedElements = value
        End Set
    End Property
    Public Overloads Property SelectedElementsHeader As DevExpress.XtraEditors.LabelControl
        Get
            Return DragDropListPair.SelectedElementsHeader
        End Get
        Set(value As DevExpress.XtraEditors.LabelControl)
            DragDropListPair.SelectedElementsHeader = value
        End Set
    End Property
    Public Overloads Property AvailableElementsHeader() As DevExpress.XtraEditors.LabelControl
        Get
            Return DragDropListPair.AvailableElementsHeader
        End Get
        Set(ByVal value As DevExpress.XtraEditors.LabelControl)
            DragDropListPair.AvailableElementsHeader = value
        End Set
    End Property
End Class
