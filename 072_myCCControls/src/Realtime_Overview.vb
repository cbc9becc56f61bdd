' Groups an agents list, a contacts list and an attached-data grid into one control. Setting API
' passes one AgentAPI to all three children, and both list layouts pass straight through as byte
' arrays.
Imports wellevex.Agent

Public Class Realtime_Overview
    Implements IUITranslation
    Private WithEvents _API As AgentAPI
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(ByVal value As AgentAPI)
            ' The field is stored first because the lines below read the API getter, so each child
            ' receives the new value.
            _API = value
            AgentsListViewControl.API = API
            ContactsListViewControl.API = API
            ContactAttachedDataGrid.API = API
        End Set
    End Property

    ''' <summary>
    ''' Hidden keeps the designer from writing this layout into generated code, so it must be saved
    ''' and restored at run time.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SerializedAgentsGridLayout() As Byte()
        Get
            Return AgentsListViewControl.SerializedLayout
        End Get
        Set(ByVal value As Byte())
            AgentsListViewControl.SerializedLayout = value
        End Set
    End Property

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SerializedContactsGridLayout() As Byte()
        Get
            Return ContactsListViewControl.SerializedLayout
        End Get
        Set(ByVal value As Byte())
            ContactsListViewControl.SerializedLayout = value
        End Set
    End Property


    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
    End Sub
End Class
