' Partial half of a DevExpress form that declares controls for a routing group, keeping
' conversations alive and storing recordings in a file, plus private state for a profile, change
' and cancel flags and an ACD configuration.
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpellChecker.Forms
Imports DevExpress.XtraEditors.Controls
Imports VellaTo.GeneralDefinitions
Imports wellevex.CoreLib
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents RoutingGroupLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RoutingGroupComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents KeepConversationsAliveCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents StoreRecordingInFileCB As DevExpress.XtraEditors.CheckEdit

#Region "Variables"
    Private SkillProfile As Struct_AdministratorProfile
    ''' <summary>
    ''' Dim at class level makes this field Private, like its neighbours.
    ''' </summary>
    Dim HasChanges As Boolean
    Private CancelClicked As Boolean
    Private _SkillConfiguration As Struct_ACD

#End Region

End Class
