Imports DevExpress.XtraEditors
Imports wellevex.Localization

''' <summary>
''' Setup page for a PostgreSQL ticket database: host, administrator login and database name.
''' The wizard connects with this login to create the ticket role and migrate the database.
''' </summary>
Public Class PostgresServerSetupData
    Inherits XtraUserControl

    Friend WithEvents Header As New LabelControl
    Friend WithEvents DatabaseServerLabel As New LabelControl
    Friend WithEvents PostgreSqlServersComboBoxEdit As New ComboBoxEdit
    Friend WithEvents UserNameLBL As New LabelControl
    Friend WithEvents UserTextEdit As New TextEdit
    Friend WithEvents PasswordLBL As New LabelControl
    Friend WithEvents PasswordTextEdit As New TextEdit
    Friend WithEvents DatabaseNameLabel As New LabelControl
    Friend WithEvents DatabaseTextEdit As New TextEdit

    Public ReadOnly Property Server As String
        Get
            Return PostgreSqlServersComboBoxEdit.Text.Trim
        End Get
    End Property

    Public ReadOnly Property User As String
        Get
            Return UserTextEdit.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return PasswordTextEdit.Text
        End Get
    End Property

    Public ReadOnly Property Database As String
        Get
            Return DatabaseTextEdit.Text.Trim
        End Get
    End Property

    Public Sub New()
        Name = "PostgresServerSetupData"
        Size = New Size(358, 207)
        Header.Location = New Point(0, 0)
        Controls.Add(Header)
        Dim rows() As Control = {DatabaseServerLabel, PostgreSqlServersComboBoxEdit, UserNameLBL, UserTextEdit, PasswordLBL, PasswordTextEdit, DatabaseNameLabel, DatabaseTextEdit}
        For i As Integer = 0 To rows.Length - 1 Step 2
            Dim top As Integer = 26 + (i \ 2) * 26
            rows(i).Location = New Point(0, top)
            rows(i + 1).Location = New Point(130, top)
            rows(i + 1).Width = 220
            Controls.Add(rows(i))
            Controls.Add(rows(i + 1))
        Next
        DatabaseServerLabel.Name = "DatabaseServerLabel"
        UserNameLBL.Name = "UserNameLBL"
        PasswordLBL.Name = "PasswordLBL"
        DatabaseNameLabel.Name = "DatabaseNameLabel"
        PasswordTextEdit.Properties.PasswordChar = "*"c
        DatabaseServerLabel.Text = Localizer.Localize(DatabaseServerLabel)
        UserNameLBL.Text = Localizer.Localize(UserNameLBL)
        PasswordLBL.Text = Localizer.Localize(PasswordLBL)
        DatabaseNameLabel.Text = Localizer.Localize(DatabaseNameLabel)
    End Sub

End Class
