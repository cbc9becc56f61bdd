' Assigning a campaign configuration stores it and fills the form's editors from it. For an ODBC
' source, the user, password and DSN are parsed out of the DataSource connection string; any other
' source type goes through ReadDataToForm. The source type is kept in lastDataSourceType. The type
' selector is disabled while a manually opened campaign, or one whose business hours have an
' active appointment, is open. SetUI runs _SetUI through InvokeIfRequired and traces any
' exception.
#Region "Imports Statements"

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex
Imports System.Data.Odbc
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.XtraEditors.TextEdit

#End Region

Partial Public Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Events"

    Private WithEvents AdminAPI As wellevex.AdminAPI

    Public Property CampaignConfiguration As Struct_Campaign
        Set(value As Struct_Campaign)

            ' The field must be assigned first, because the ODBC branch reads DataSource back
            ' through this property's getter.
            m_CampaignConfiguration = value

            ' A Nothing value leaves lastDataSourceType at the previous campaign's type.
            If m_CampaignConfiguration IsNot Nothing Then lastDataSourceType = m_CampaignConfiguration.ContactDatasourceType

            Try

                If m_CampaignConfiguration IsNot Nothing Then


                    If m_CampaignConfiguration.Holidays Is Nothing Then
                        m_CampaignConfiguration.Holidays = New Dictionary(Of Integer, Struct_SkillHoliday)
                    End If

                    If lastDataSourceType = ContactDatasourceType.Odbc Then

                        ' Any parse exception is caught below, which can leave the editors partly
                        ' filled.
                        Dim ConnectionString As OdbcConnectionStringBuilder = New OdbcConnectionStringBuilder(CampaignConfiguration.DataSource)


                        If ConnectionString.ContainsKey(ODBCKeyUser) Then
                            DSNUserEB.Text = ConnectionString.Item(ODBCKeyUser).ToString
                        Else
                            ' The editors are cleared when a key is absent, so values from a
                            ' previously loaded campaign do not remain.
                            DSNUserEB.Text = ""
                        End If

                        If ConnectionString.ContainsKey(ODBCKeyPassword) Then
                            DSNPwdEB.Text = ConnectionString.Item(ODBCKeyPassword).ToString
                        Else
                            DSNPwdEB.Text = ""
                        End If

                        DsnCB.SelectedItem = ConnectionString.Dsn

                    Else

                        ReadDataToForm()

                    End If


                    ' If neither condition holds, the enabled state of both controls is left
                    ' unchanged.
                    If m_CampaignConfiguration.ManualOpen OrElse m_CampaignConfiguration.Business_Hours.HasActiveAppointment Then
                        ContactDatasourceTypeComboBoxEdit.Enabled = Not CampaignConfiguration.isOpen
                        DataSourceLBL.Enabled = Not CampaignConfiguration.isOpen
                    End If

                End If

            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try

        End Set
        Get
            Return m_CampaignConfiguration
        End Get
    End Property

#End Region

    Private Sub SetUI()

        Try
            ' The inner Try catches failures inside _SetUI, and the outer Try catches failures of
            ' the invoke itself.
            Me.InvokeIfRequired(Sub()
                                    Try
                                        _SetUI()
                                    Catch ex As Exception
                                        AdminTrace.Error(ex)
                                    End Try
                                End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

End Class
