' Holds one classifier's settings in a Struct_Classifier and exposes its ID, Name, Description and
' SkillID as properties that read and write the matching fields. Each setter returns early when
' the new value equals the stored one, so repeated assignments leave the structure untouched.
Imports wellevex.LicensingInterfaces
Imports VellaTo
''' <summary>
''' Classifies the Contacts in a Campaign
''' </summary>
''' <remarks>It will classify everycontact every conversation in the database can be classified but only one classifier can be active for a Campaign at a time</remarks>
Public Class ContactClassifier

#Region "Private variables"
    ''' <summary>
    ''' Backing store for every public property; being Friend, other code in the assembly can change
    ''' its fields directly without going through the setters' equality checks.
    ''' </summary>
    Friend Classification As GeneralDefinitions.Struct_Classifier
    Private m_TraceHead As String
#End Region
    Public Sub New()

        Classification = New GeneralDefinitions.Struct_Classifier
    End Sub
#Region "Public properties"

    Private Property TraceHead() As String
        Get
            Return m_TraceHead
        End Get
        Set(value As String)
            ' The assigned value is not stored; the prefix is rebuilt from the current Name, so a
            ' Name of Sales gives "Sales : ", and assigning before Name is set captures the older
            ' name.
            m_TraceHead = Name & " : "
        End Set
    End Property
    Public Property ID() As Integer
        Get
            Return Classification.ID
        End Get
        Set(ByVal value As Integer)
            If Classification.ID = value Then
                Exit Property
            End If
            Classification.ID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Classification.Name
        End Get
        Set(ByVal value As String)
            If Classification.Name = value Then
                Exit Property
            End If
            Classification.Name = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Classification.Description
        End Get
        Set(ByVal value As String)
            If Classification.Description = value Then
                Exit Property
            End If
            Classification.Description = value
        End Set
    End Property
    Public Property SkillID() As Integer
        Get
            Return Classification.SkillID
        End Get
        Set(ByVal value As Integer)
            If Classification.SkillID = value Then
                Exit Property
            End If
            Classification.SkillID = value
        End Set
    End Property
#End Region

End Class
