' Shows a grid with one row per skill and one check column per channel, marking which skills are
' active on which channel. CreateTable, also reached through the ActivatedSkills setter, builds a
' Boolean column for every ChannelType value except Undefined and Total, adds a row for each skill
' that AdminAPI.GetFilteredSkills returns, and ticks a cell when the supplied dictionary lists
' that skill under that channel. The getter walks the same columns back and rebuilds the
' dictionary from ticked cells. AdminAPI must be set first, since CreateTable does nothing while
' it is Nothing.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralTrace
Imports DevExpress.XtraGrid
Imports wellevex.Localization.Localizer

Partial Public Class SkillSelectTable

    ''' <summary>
    ''' Channel columns are named by ChannelType.ToString, which is how the getter finds each
    ''' channel's cell again.
    ''' </summary>
    Private ActivatedSkillsTable As New DataTable
    Friend WithEvents AdminAPI As wellevex.AdminAPI
    Private _ActivatedSkills As New System.Collections.Generic.Dictionary(Of ChannelType, List(Of Struct_Skill))

#Region "Constructor"

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.


    End Sub

#End Region

#Region "Properties"

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ActivatedSkills As Dictionary(Of ChannelType, List(Of Struct_Skill))
        Get
            ' Commits grid edits before the rows are read.
            ActivatedSkillsTable.AcceptChanges()
            Dim content As New Generic.Dictionary(Of ChannelType, Generic.List(Of Struct_Skill))
            Try

                For Each row As DataRow In ActivatedSkillsTable.Rows
                    For Each ch As ChannelType In [Enum].GetValues(GetType(ChannelType))
                        ' Undefined and Total have no column, so reading them would fail on a
                        ' missing column name.
                        If ch = ChannelType.Undefined OrElse ch = ChannelType.Total Then Continue For
                        If CType(row(ch.ToString), Boolean) = True Then
                            ' A channel appears only once some skill is ticked for it, so a
                            ' channel with no ticked skills is absent rather than mapped to an
                            ' empty list; a skill ticked on one channel and not another is listed
                            ' only under the first.
                            If Not content.ContainsKey(ch) Then content.Add(ch, New Generic.List(Of Struct_Skill))
                            content(ch).Add(CType(row("Skill"), Struct_Skill))
                        End If
                    Next
                Next
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return content
        End Get
        Set(ByVal value As Dictionary(Of ChannelType, List(Of Struct_Skill)))
            CreateTable(value)
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub CreateTable(ByVal Skills As Dictionary(Of ChannelType, List(Of Struct_Skill)))
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         If AdminAPI Is Nothing Then Exit Sub
                                         Try
                                             With ActivatedSkillsTable
                                                 .Clear()
                                                 .Columns.Clear()
                                                 .Columns.Add("Skill", GetType(Struct_Skill))
                                                 .Columns("Skill").Caption = Localize("Skill")
                                                 For Each ch As ChannelType In [Enum].GetValues(GetType(ChannelType))
                                                     If ch = ChannelType.Undefined OrElse ch = ChannelType.Total Then Continue For
                                                     .Columns.Add(ch.ToString, GetType(Boolean))
                                                     .Columns(ch.ToString).Caption = Localize(ch)
                                                 Next
                                             End With

                                             ' Rows come from the skills AdminAPI returns, not
                                             ' from the argument, so a skill in the argument that
                                             ' GetFilteredSkills does not return is dropped, and a
                                             ' returned skill missing from the argument gets every
                                             ' cell False.
                                             For Each skill As Object In AdminAPI.GetFilteredSkills(False, False)
                                                 Dim dr As DataRow = ActivatedSkillsTable.NewRow()
                                                 dr("Skill") = skill
                                                 For Each ch As ChannelType In [Enum].GetValues(GetType(ChannelType))
                                                     If ch = ChannelType.Undefined OrElse ch = ChannelType.Total Then Continue For
                                                     If Not Skills Is Nothing AndAlso Skills.ContainsKey(ch) AndAlso Skills.ContainsKey(ch) Then
                                                         ' The cell is True only when that channel's list
                                                         ' contains this skill, compared by Struct_Skill
                                                         ' equality.
                                                         dr(ch.ToString) = Skills(ch).Contains(CType(dr("Skill"), Struct_Skill))
                                                     Else
                                                         ' A Nothing argument or a channel missing from it
                                                         ' leaves the cell False rather than null, so the
                                                         ' getter's Boolean conversion has a value in every
                                                         ' loaded row.
                                                         dr(ch.ToString) = False
                                                     End If
                                                 Next
                                                 ActivatedSkillsTable.Rows.Add(dr)
                                                 ' Each loaded row is committed so the table starts
                                                 ' with no pending changes.
                                                 ActivatedSkillsTable.AcceptChanges()
                                             Next
                                             CrossTable.DataSource = ActivatedSkillsTable
                                         Catch ex As Exception
                                             Trace.Error(ex)
                                         End Try
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

#End Region

End Class
