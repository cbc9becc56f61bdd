Imports DevExpress.XtraEditors
Imports MimeKit
Imports VellaTo
Imports wellevex.EMail

Public Class MailAddressListEditControl

    Public Sub New()
        ' This Call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub MailAddressListEditControl_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        'Apply the background colour when the control becomes visible
        If Visible Then
            UpdateBackColor()
        End If
    End Sub

    ' Define the minimum number of email addresses
    Private _minNumberOfAddresses As Integer = 1

    Public Sub New(minimumNumberOfAddresses As Integer, Optional maximumNumberOfAddresses As Integer = Integer.MaxValue)
        MyBase.New
        ' Min is set while Max is still Integer.MaxValue, then Max is raised to at least Min, so
        ' New(3, 2) gives Min 3 and Max 3.
        MinNumberOfAddresses = minimumNumberOfAddresses
        MaxNumberOfAddresses = maximumNumberOfAddresses
        InitializeComponent()
    End Sub

    Public Property MinNumberOfAddresses As Integer
        Get
            Return _minNumberOfAddresses
        End Get
        Set(value As Integer)
            ' Min is kept between 0 and the current Max, so a value above Max is cut down to Max.
            _minNumberOfAddresses = Math.Min(Math.Max(0, value), MaxNumberOfAddresses)
        End Set
    End Property

    ' Define the maximum number of email addresses
    Private _maxNumberOfAddresses As Integer = Integer.MaxValue

    Public Property MaxNumberOfAddresses As Integer
        Get
            Return _maxNumberOfAddresses
        End Get
        Set(value As Integer)
            _maxNumberOfAddresses = Math.Max(Math.Max(0, value), MinNumberOfAddresses)
        End Set
    End Property

    'Return an MimeKit.InternetAddressList or assign an MimeKit.InternetAddressList
    Public Property MailAddressList As InternetAddressList
        Get
            Try
                Return Text.ParseInternetAddressList
            Catch e As Exception
                ' A parse error gives an empty list instead of throwing.
                Return New InternetAddressList
            End Try
        End Get
        Set(value As InternetAddressList)
            ' Nothing leaves the current text unchanged.
            If value Is Nothing Then Exit Property
            Me.InvokeIfRequired(Sub()
                                    Text = value.ToString(True)
                                End Sub)
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        ' The colour is updated before TextChanged is raised, so handlers see the current colour.
        UpdateBackColor()
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>
    ''' Checks that the number of email addresses lies
    ''' within the defined Min and Max values.
    ''' </summary>
    Public Function MailAddressListIsValid() As Boolean
        If String.IsNullOrEmpty(Text) Then
            Return MinNumberOfAddresses = 0
        Else
            ' Non-empty text needs at least one address even when Min is 0. Text that fails to
            ' parse counts as zero addresses and is invalid.
            Return MailAddressList.Count >= Math.Max(1, MinNumberOfAddresses) AndAlso MailAddressList.Count <= MaxNumberOfAddresses
        End If
    End Function

    Private Sub UpdateBackColor()
        Me.InvokeIfRequired(
            Sub()
                If MailAddressListIsValid Then
                    ResetBackColor()
                Else
                    BackColor = Color.Coral
                End If
            End Sub)
    End Sub

End Class
