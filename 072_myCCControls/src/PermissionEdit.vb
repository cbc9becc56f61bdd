' Provides a control for choosing one of three permission levels, FULL, READ or NONE, for a skill
' qualification. Three check controls act like a radio group: each handler records its level when
' its box becomes checked and unchecks the other two. The Permission setter works the other way
' round, storing the value and then setting each box to match it. WithReadPermissionSelector can
' hide the READ option, and Text reads and writes the label's caption.
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils

Imports DevExpress.XtraGauges
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGauges.Win.Gauges.State
Imports CrystalDecisions.Shared
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.Data
Imports DevExpress.XtraCharts.Model
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.Skins
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base

Public Class PermissionEdit
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal Skillqualification As SkillQualificationType)
        InitializeComponent()

        Label.Text = wellevex.Localization.Localizer.Localize(Skillqualification)
        Me.Skillqualification = Skillqualification
        ' Going through the property rather than the field puts the NONE box in the checked state
        ' as well.
        Me.Permission = Permission.NONE
    End Sub
    Public Readonly Skillqualification As SkillQualificationType
    Private _Permission As VellaTo.Permissions.Base.Permission
    ''' <summary>
    ''' Reads and writes the label caption, not the control's own text, so the heading can be
    ''' changed after construction.
    ''' </summary>
    Public Property Text() As String
        Get
            Return Label.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(Sub() Label.Text = value)
        End Set
    End Property
    Private Sub PermissionFULL_CheckedChanged(sender As Object, e As EventArgs) Handles PermissionFULL.CheckStateChanged
        ' Only a newly checked box writes _Permission; unchecking a box leaves the field at its
        ' last value.
        If PermissionFULL.Checked Then
            _Permission = Permission.FULL
            ' Setting the other boxes to False raises their handlers too, but those do nothing
            ' because their Checked test fails.
            PermissionREAD.Checked = False
            PermissionNONE.Checked = False
        End If
    End Sub
    Private Sub PermissionNONE_CheckedChanged(sender As Object, e As EventArgs) Handles PermissionNONE.CheckStateChanged
        If PermissionNONE.Checked Then
            _Permission = Permission.NONE
            PermissionREAD.Checked = False
            PermissionFULL.Checked = False
        End If
    End Sub
    Private Sub PermissionREAD_CheckedChanged(sender As Object, e As EventArgs) Handles PermissionREAD.CheckStateChanged
        If PermissionREAD.Checked Then
            _Permission = Permission.READ
            PermissionFULL.Checked = False
            PermissionNONE.Checked = False
        End If
    End Sub
    Public Property Permission() As VellaTo.Permissions.Base.Permission
        Get
            Return _Permission
        End Get
        Set(value As VellaTo.Permissions.Base.Permission)
            ' The field is set before the boxes change, so the handlers that fire below write back
            ' the same value.
            _Permission = value
            Me.InvokeIfRequired(Sub()
                                 Try
                                     ' For READ, FULL and NONE are set False first, then READ
                                     ' becomes True and its handler unchecks the other two again.
                                     PermissionFULL.Checked = (Permission = Permission.FULL)
                                     PermissionREAD.Checked = (Permission = Permission.READ)
                                     PermissionNONE.Checked = (Permission = Permission.NONE)
                                 Catch ex As Exception
                                     ControlsTrace.Trace.Error(ex)
                                 End Try
                             End Sub)
        End Set
    End Property
    Private _WithReadPermissionSelector As Boolean = True
    Public Property WithReadPermissionSelector As Boolean
        Get
            Return _WithReadPermissionSelector
        End Get
        Set(value As Boolean)
            _WithReadPermissionSelector = value
            Me.InvokeIfRequired(Sub()
                                 ' Hiding READ does not change the stored Permission, so a READ
                                 ' value can stay set while its box is hidden.
                                 PermissionREAD.Visible = value
                             End Sub)
        End Set
    End Property
End Class
