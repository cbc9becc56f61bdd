Partial Public Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

End Class
