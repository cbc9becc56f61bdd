''' <summary>
''' Wraps the skill record held in MySkill and exposes its ID, name and description as properties
''' that read and write its fields directly.
''' </summary>
Public Class Skill

#Region "Private Variables"
    ''' <summary>
    ''' Friend access lets code elsewhere in the assembly change these fields without going through
    ''' the properties.
    ''' </summary>
    Friend MySkill As New VellaTo.GeneralDefinitions.Struct_Skill
#End Region

#Region "Constructor & Initial"

    Private Property TraceHead As String
        Get
            Return m_TraceHead
        End Get
        Set(value As String)
            ' The assigned value is ignored; the prefix is always the current skill name followed
            ' by " : ".
            m_TraceHead = MySkill.Name + " : "
        End Set
    End Property

#End Region


#Region "Public Properties"


    Public Property ID As Integer
        Get
            ID = MySkill.ID
        End Get
        Set(value As Integer)

            ' Assigning the value already stored exits early, leaving the record untouched.
            If MySkill.ID = value Then Exit Property

            MySkill.ID = value

        End Set
    End Property

    Public Property Name As String
        Get
            Name = MySkill.Name
        End Get
        Set(ByVal value As String)

            If MySkill.Name = value Then Exit Property

            MySkill.Name = value

        End Set
    End Property

    Public Property Description As String
        Get
            Description = MySkill.Description
        End Get
        Set(value As String)

            If MySkill.Description = value Then Exit Property

            MySkill.Description = value

        End Set
    End Property

#End Region


    ''' <summary>
    ''' Stays Nothing until the TraceHead setter runs.
    ''' </summary>
    Private m_TraceHead As String
End Class
