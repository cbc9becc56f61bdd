' A generic user control that lays out one row per element of a permission set, with a localized
' label and two check boxes, See and Change, and converts between those boxes and the set's Full,
' Read or None levels. The constructor builds the rows once, through InvokeIfRequired, from the
' set held at that moment. Afterwards, rows are found only by their names: the element's ToString
' plus "See" or "Change". Each Change box carries a handler that forces its See box on and locks
' it while Change is checked. The property getter reads the boxes back into the set, and the
' setter pushes the set's levels into the boxes.
Imports VellaTo.ControlExtensions
Imports wellevex.Localization
Public Class Permissions(Of T)


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Private _PermissionSet As New VellaTo.Permissions.PermissionSet(Of T)
    ''' <summary>
    ''' Tracks the Change boxes that have a CheckedChanged handler, so that RemoveControlHandler can
    ''' detach exactly those.
    ''' </summary>
    Private HandlerList As New List(Of DevExpress.XtraEditors.CheckEdit)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Width = 300
        ' Rows are built here, from the default set's elements. Assigning PermissionSet later does
        ' not add or remove rows.
        GenerateUI()
    End Sub
    Private Sub GenerateUI()
        InvokeIfRequired(Me,
        Sub()
            Try
                _GenerateUI()
            Catch ex As Exception

            End Try
        End Sub)

    End Sub
    Private Sub _GenerateUI()
        Try
            AutoScroll = True
            ' Layout values in pixels. Each row is 15 high with 5 between rows, and the boxes are
            ' sized 60 wide before AutoWidth applies.
            Dim mySpacing = 5
            Dim myCurrentY = 0
            Dim myEditWidth = 60
            Dim myEditHeight = 15
            Dim HeadLabel As New DevExpress.XtraEditors.LabelControl With
                {.Height = myEditHeight}
            Dim SEELBL As New DevExpress.XtraEditors.LabelControl With
                {.Height = myEditHeight, .Width = myEditWidth, .Anchor = AnchorStyles.Right}
            Dim CHANGELBL As New DevExpress.XtraEditors.LabelControl With
                {.Height = myEditHeight, .Width = myEditWidth, .Anchor = AnchorStyles.Right}
            Controls.AddRange(New Control() {HeadLabel, CHANGELBL, SEELBL})


            HeadLabel.Name = "HEADELBL"
            HeadLabel.Text = Localizer.Localize("Permissions")
            HeadLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
            HeadLabel.Location = New Point(mySpacing, mySpacing)

            SEELBL.Name = "SEELBL"
            SEELBL.Text = Localizer.Localize("See")
            SEELBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
            ' The See header sits 40 px plus spacing left of the right edge. For example, with a
            ' client width of 300 and a 60-wide label, x = 300 - 60 - 5 - 40 = 195.
            SEELBL.Location = New Point(ClientSize.Width - SEELBL.Width - mySpacing - 40, mySpacing)
            SEELBL.Anchor = AnchorStyles.Right Or AnchorStyles.Top

            CHANGELBL.Name = "CHANGELBL"
            CHANGELBL.Text = Localizer.Localize("Change")
            CHANGELBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
            ' With the same widths, the Change header lands at x = 300 - 60 - 60 - 100 - 5 = 75.
            CHANGELBL.Location = New Point(ClientSize.Width - SEELBL.Width - CHANGELBL.Width - 100 - mySpacing, mySpacing)
            CHANGELBL.Anchor = AnchorStyles.Right Or AnchorStyles.Top
            ' The first row starts at y = 0 + 15 + 5 + 20 = 40, leaving room under the headers.
            myCurrentY += myEditHeight + mySpacing + 20


            For Each myPermissionContainer In _PermissionSet.PermissionElements
                Dim KeyLbl As New DevExpress.XtraEditors.LabelControl With
                        {.Height = myEditHeight}
                Dim SeeBox As New DevExpress.XtraEditors.CheckEdit With
                    {.Height = myEditHeight, .Width = myEditWidth, .Anchor = AnchorStyles.Right}

                Dim ChangeBox As New DevExpress.XtraEditors.CheckEdit With
                 {.Height = myEditHeight, .Width = myEditWidth, .Anchor = AnchorStyles.Right}

                Controls.AddRange(New Control() {KeyLbl, ChangeBox, SeeBox})
                ' These names are the only link between a row and its element. SetCorrespondingSee
                ' and PermissionSet rebuild them from ToString, so the suffixes must stay in step
                ' across all three.
                KeyLbl.Name = myPermissionContainer.ToString & "LBL"
                KeyLbl.Text = Localizer.Localize(myPermissionContainer)
                KeyLbl.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                SeeBox.Name = myPermissionContainer.ToString & "See"
                SeeBox.Text = ""
                SeeBox.Properties.AutoWidth = True
                SeeBox.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ChangeBox.Name = myPermissionContainer.ToString & "Change"
                ChangeBox.Text = ""
                ChangeBox.Properties.AutoWidth = True
                ChangeBox.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                KeyLbl.Location = New Point(mySpacing, myCurrentY)
                ' The box offsets omit the spacing used for the headers. Each box therefore starts
                ' 5 px right of its header, at x = 200 and x = 80 in the example above.
                SeeBox.Location = New Point(ClientSize.Width - SEELBL.Width - 40, myCurrentY)
                ChangeBox.Location = New Point(ClientSize.Width - SEELBL.Width - CHANGELBL.Width - 100, myCurrentY)
                ' Only the Change box gets a handler, because the See box never drives the Change
                ' box.
                AddControlHandler(ChangeBox)
                myCurrentY += myEditHeight + mySpacing
            Next
        Catch ex As Exception

        End Try


    End Sub
    Private Sub AddControlHandler(Control As DevExpress.XtraEditors.CheckEdit)
        AddHandler Control.CheckedChanged, AddressOf SetCorrespondingSee
        HandlerList.Add(Control)
    End Sub
    ''' <summary>
    ''' Detaches every tracked handler, then empties the list so that a second call does nothing.
    ''' </summary>
    Private Sub RemoveControlHandler()
        For Each myControl In HandlerList
            RemoveHandler myControl.CheckedChanged, AddressOf SetCorrespondingSee
        Next
        HandlerList.Clear()
    End Sub

    Private Sub SetCorrespondingSee(Sender As Object, e As EventArgs)
        Try
            Dim myChangeBox As DevExpress.XtraEditors.CheckEdit = Sender
            If myChangeBox IsNot Nothing Then
                ' Replaces the "Change" suffix with "See", for example "ReportsChange" becomes
                ' "ReportsSee", to find the same row's See box.
                Dim mySeeBox As DevExpress.XtraEditors.CheckEdit = Me.Controls(myChangeBox.Name.Substring(0, myChangeBox.Name.Length - "Change".Length) & "See")
                If mySeeBox IsNot Nothing Then
                    If myChangeBox.Checked Then
                        mySeeBox.Checked = True
                        ' Disabling keeps See checked for as long as Change is checked. Unchecking
                        ' Change re-enables See but leaves it checked.
                        mySeeBox.Enabled = False
                    Else
                        mySeeBox.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property PermissionSet As VellaTo.Permissions.PermissionSet(Of T)
        Get
            ' Writes the levels into the stored set and returns that same instance.
            For Each myPermCont In _PermissionSet.PermissionElements
                ' Change wins over See: a checked Change box stores Full whatever See shows.
                Dim ChangeControl As DevExpress.XtraEditors.CheckEdit = Me.Controls(myPermCont.ToString & "Change")
                Dim SeeControl As DevExpress.XtraEditors.CheckEdit = Me.Controls(myPermCont.ToString & "See")
                If ChangeControl.Checked Then
                    _PermissionSet.Permission(myPermCont).Permission = VellaTo.Permissions.Base.Permission.Full
                ElseIf SeeControl.Checked Then
                    _PermissionSet.Permission(myPermCont).Permission = VellaTo.Permissions.Base.Permission.Read
                Else
                    _PermissionSet.Permission(myPermCont).Permission = VellaTo.Permissions.Base.Permission.None
                End If
            Next

            Return _PermissionSet
        End Get
        Set(value As VellaTo.Permissions.PermissionSet(Of T))
            ' Nothing keeps the current set, but the boxes are still refreshed from it.
            If value IsNot Nothing Then
                _PermissionSet = value
            End If
            For Each myPermCont In _PermissionSet.PermissionElements
                Dim ChangeControl As DevExpress.XtraEditors.CheckEdit = Me.Controls(myPermCont.ToString & "Change")
                Dim SeeControl As DevExpress.XtraEditors.CheckEdit = Me.Controls(myPermCont.ToString & "See")
                ' A level other than these three leaves both boxes as they are.
                Select Case _PermissionSet.Permission(myPermCont).Permission
                    Case VellaTo.Permissions.Base.Permission.Full
                        ' Setting Change first matters. Its CheckedChanged handler locks or
                        ' re-enables See before See is set, so in the None case See can then be
                        ' cleared while enabled.
                        ChangeControl.Checked = True
                        SeeControl.Checked = True
                    Case VellaTo.Permissions.Base.Permission.Read
                        ChangeControl.Checked = False
                        SeeControl.Checked = True
                    Case VellaTo.Permissions.Base.Permission.None
                        ChangeControl.Checked = False
                        SeeControl.Checked = False
                End Select
            Next
        End Set
    End Property

    Protected Overrides Sub Finalize()
        Try
            ' Detaches the Change box handlers. Any exception is caught here so that the base
            ' Finalize still runs.
            RemoveControlHandler()
        Catch ex As Exception

        End Try
        MyBase.Finalize()
    End Sub

End Class
