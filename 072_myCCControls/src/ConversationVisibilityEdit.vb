' A labelled editor for one skill qualification type, holding a qualified checkbox and a private
' checkbox that can be hidden. Each property reads its child control directly and writes through
' InvokeIfRequired, so the setters can be called from non-UI threads. The parameterized
' constructor localizes the label from the qualification type and keeps that type in a read-only
' field. The parameterless one leaves the field at its default.
Imports VellaTo
Imports wellevex
Imports DevExpress.XtraEditors
Public Class ConversationVisibilityEdit

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set only by the parameterized constructor.
    ''' </summary>
    Public ReadOnly Skillqualification As GeneralEnums.SkillQualificationType


    Public Sub New(ByVal Skillqualification As GeneralEnums.SkillQualificationType)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Label.Text = Localization.Localizer.Localize(Skillqualification)
        Me.Skillqualification = Skillqualification
    End Sub
    ''' <summary>
    ''' Routes the caption to the inner label. Right after the parameterized constructor, it reads
    ''' back the localized qualification name.
    ''' </summary>
    Public Property Text As String
        Get
            Return Me.Label.Text
        End Get
        Set(value As String)
            VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub() Me.Label.Text = value)
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the private checkbox. IsPrivate still reads its checked state while it is
    ''' hidden.
    ''' </summary>
    Public Property IsPrivatePossible As Boolean
        Get
            Return IsPrivateVisible.Visible
        End Get
        Set(value As Boolean)
            VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub() IsPrivateVisible.Visible = value)
        End Set
    End Property

    Public Property IsQualified As Boolean
        Get
            Return Me.IsQualifiedVisible.Checked
        End Get
        Set(value As Boolean)
            VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub() Me.IsQualifiedVisible.Checked = value)
        End Set
    End Property

    Public Property IsPrivate As Boolean
        Get
            Return Me.IsPrivateVisible.Checked
        End Get
        Set(value As Boolean)
            VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub() Me.IsPrivateVisible.Checked = value)
        End Set
    End Property
End Class
