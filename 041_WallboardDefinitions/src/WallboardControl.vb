' Base class for the controls placed on a wallboard, and the shared place for their drag, context
' menu and serialization behaviour. Protobuf-net serializes the GUIDs and the original width and
' height, and the ProtoInclude tags 1001 to 1008 record which subclass to rebuild, so those tags
' must stay stable. A left press on a palette control creates a fresh instance of the same type,
' wraps it in a LayoutControlItem and starts a drag, while a left press on a placed control drags
' its existing item. A right press sets which shared popup items are visible for the control's
' exact type, and the menu handlers then delete the control, open its designer or style chooser,
' or switch the hosting form between windowed and full screen. The shared SizeBeforeFullScreen
' field links the full screen toggles of all instances.
Imports DevExpress
Imports DevExpress.XtraBars
Imports VellaTo
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraCharts.UI
Imports DevExpress.XtraCharts.Wizard
Imports wellevex.Client
Imports DevExpress.XtraCharts
Imports System.ComponentModel
Imports ProtoBuf
Imports WallboardDefinitions.General
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGauges.Core
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports wellevex.Localization
Imports wellevex.Tracing
Imports wellevex.Versioning

<Serializable()>
<ProtoContract()>
<ProtoInclude(1001, GetType(WallboardLabelControl))>
<ProtoInclude(1002, GetType(WallboardTableControl))>
<ProtoInclude(1003, GetType(WallboardChartControl))>
<ProtoInclude(1004, GetType(WallboardGaugeControl))>
<ProtoInclude(1005, GetType(WallboardDigitalControl))>
<ProtoInclude(1006, GetType(WallboardBrowserControl))>
<ProtoInclude(1007, GetType(WallboardImageControl))>
<ProtoInclude(1008, GetType(WallboardStateIndicatorControl))>
Partial Public Class WallboardControl

    ''' <summary>
    ''' Trace
    ''' </summary>
    Protected Trace As Trace

    ''' <summary>
    ''' Creates the tracer and the empty filter data and assigns a new GUID, which also becomes the
    ''' control's Name through the WallboardControlGUID setter. Any exception is logged rather than
    ''' rethrown, so a failed step leaves a partly set up control.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Try
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Create a new Trace
            Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

            ' Assigning through the property raises FilteredWallboardDataChanged, but no handler
            ' can be attached yet inside the constructor.
            filteredWallboardData = New FilteredWallboardData()

            ' Each new control gets its own GUID; deserialization later overwrites it with the
            ' stored member 2.
            Me.WallboardControlGUID = Guid.NewGuid().ToString()

            'For the moment we use the same GUID for the WallboardControl and its LayoutItem: This is to make Delete easier...
            Me.LayoutItemGUID = Me.WallboardControlGUID

            ' Menu captions come from the localizer; the TransparentCells caption is set later, on
            ' each right click of a table.
            FontSizeItem.Caption = Localizer.Localize("Font")
            MenuFormula.Caption = Localizer.Localize("Formula")
            MenuDelete.Caption = Localizer.Localize("Delete")
            MenuDesigner.Caption = Localizer.Localize("Designer")
            MenuConfigurator.Caption = Localizer.Localize("Configurator")
            AddColumnItem.Caption = Localizer.Localize("AddColumn")
            StyleChooser.Caption = Localizer.Localize("StyleChooser")
            RowFilterFormulaItem.Caption = Localizer.Localize("RowFormulaEdit")

            ' Sets the culture of the whole current thread, not just of this control, so every
            ' instance created re-applies the application culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = GeneralFunctions.CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = GeneralFunctions.CurrentCulture

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' True once OrgSize has been assigned through its property, which stops BeforeSerialization
    ''' from replacing it with the current size.
    ''' </summary>
    Private OrgSizeSet As Boolean = False


    ''' <summary>
    ''' Runs before protobuf-net writes the object. On the first save without an explicit OrgSize,
    ''' the current Size is captured (for example 300x200), and setting OrgSize raises OrgSizeSet,
    ''' so later saves keep 300x200 even after the control is resized.
    ''' </summary>
    <ProtoBeforeSerialization()>
    Public Overridable Sub BeforeSerialization()

        If Not OrgSizeSet Then OrgSize() = Size

    End Sub


    ''' <summary>
    ''' Hook for subclasses after protobuf-net has filled the members; the base class has nothing to
    ''' restore.
    ''' </summary>
    <ProtoAfterDeserialization()>
    Public Overridable Sub AfterDeserialization()


    End Sub


    ''' <summary>
    ''' Raised on every assignment of filteredWallboardData, including when the same instance is
    ''' assigned again.
    ''' </summary>
    Public Event FilteredWallboardDataChanged As EventHandler

    ''' <summary>
    ''' Hidden from the designer and the property grid and not a proto member, so the filter data is
    ''' rebuilt at runtime rather than saved with the layout.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property filteredWallboardData As FilteredWallboardData
        Get
            Return _filteredWallboardData
        End Get
        Set(ByVal value As FilteredWallboardData)
            _filteredWallboardData = value
            RaiseEvent FilteredWallboardDataChanged(Me, New EventArgs())
        End Set
    End Property
    Private _filteredWallboardData As FilteredWallboardData

    ''' <summary>
    ''' Builds the label for trace output from a fixed prefix and the control's GUID; subclasses may
    ''' override it to add their own detail.
    ''' </summary>
    Public Overridable ReadOnly Property TraceString As String
        Get
            Return wellevex.Tracing.Trace.CreateString("WallboardControl ", Me.WallboardControlGUID)
        End Get
    End Property


    ''' <summary>
    ''' Give access to the WallboardControl if the LayoutItem is known
    ''' </summary>
    <ProtoMember(1)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property LayoutItemGUID As String


    ''' <summary>
    ''' Give the LayoutItem access to the WallboardControl
    ''' </summary>
    <ProtoMember(2)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property WallboardControlGUID As String
        Get
            Return _WallboardControlGUID
        End Get
        Set(ByVal value As String)
            _WallboardControlGUID = value
            ' The control's Name always mirrors its GUID, so the palette code can name the
            ' LayoutControlItem from LayoutItemGUID and both names match.
            Name = value
        End Set
    End Property
    Dim _WallboardControlGUID As String


    ''' <summary>
    ''' This is necessary for the wallboard CreateWallboadEnvironment to set the OrgX-Y Size values. 
    ''' Afterwards it will delete them from the WallboardControl
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OrgSize As Size
        Get
            Return _OrgSize
        End Get
        Set(ByVal value As Size)
            ' Only this setter marks the size as explicitly set; OrgWidth and OrgHeight write the
            ' backing field directly, so values restored by deserialization leave OrgSizeSet
            ' False.
            OrgSizeSet = True
            _OrgSize = value
        End Set
    End Property
    Dim _OrgSize As Size = New Size(0, 0)

    ''' <summary>
    ''' Private proto members 3 and 4 carry OrgSize through serialization as two integers, because
    ''' the Size structure itself is not a proto member.
    ''' </summary>
    <ProtoMember(3, IsRequired:=False)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private Property OrgWidth As Integer
        Get
            Return _OrgSize.Width
        End Get
        Set(ByVal value As Integer)
            _OrgSize.Width = value
        End Set
    End Property

    <ProtoMember(4, IsRequired:=False)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private Property OrgHeight As Integer
        Get
            Return _OrgSize.Height
        End Get
        Set(ByVal value As Integer)
            _OrgSize.Height = value
        End Set
    End Property

    ''' <summary>
    ''' Left False for deserialized or designer-created controls; only instances created by dragging
    ''' from the palette are switched to True.
    ''' </summary>
    Public Property CanResize As Boolean = False

    ''' <summary>
    ''' Gets called on startup on all controls
    ''' Depending on what a control does on startup,
    ''' the WallboardControl SizeMode may be deactivated or changed
    ''' </summary>
    Public Overridable Sub UpdateData()

    End Sub

    ''' <summary>
    ''' is called if the control changes data definitions
    ''' </summary>
    Public Overridable Sub RefreshControl()

    End Sub

    ''' <summary>
    ''' is called when the basics are finished
    ''' </summary>
    Public Overridable Sub CompileExpression()

    End Sub

    ''' <summary>
    ''' Shared by all instances and forms, so only the size recorded by the most recent entry into
    ''' full screen is kept; an empty Size means nothing has been recorded.
    ''' </summary>
    Public Shared SizeBeforeFullScreen As Size = New Size()


    ''' <summary>
    ''' Gives drag feedback: a hand cursor while the Move effect is allowed, otherwise the
    ''' AppStarting cursor.
    ''' </summary>
    Private Sub WallboardControl_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback
        Try
            ' Default cursors must be turned off, or the drag system replaces the cursor set
            ' below.
            e.UseDefaultCursors = False
            ' use the effect as the hint ..
            If ((e.Effect And DragDropEffects.Move) = DragDropEffects.Move) Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Hand

            Else
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares the control to be dragged
    ''' </summary>
    Private Sub WallboardControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Try
            Dim NewInstance As WallboardControl = Nothing
            Dim OK As Boolean = False
            ' Only these four parent names enable dragging and the editing menu; a control under
            ' any other parent takes the Else branch, which offers only the full screen and
            ' stay-on-top items. A control without a parent throws here, and the exception is
            ' logged.
            If Me.Parent.Name = "WallboardComponentsPanel" Or Me.Parent.Name = "WallboardLayoutPanel" _
            Or Me.Parent.Name = "LayoutControl" Or Me.Parent.Name = "TestForm" Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If Me.Parent.Name = "WallboardComponentsPanel" Then
                        ' Matches the exact runtime type, not a base type, so a palette control
                        ' whose type is not listed leaves NewInstance as Nothing and no drag
                        ' starts.
                        Select Case Me.GetType()
                            Case GetType(WallboardIgnisGaugeControl)
                                NewInstance = New WallboardIgnisGaugeControl()
                            Case GetType(WallboardHazeGaugeControl)
                                NewInstance = New WallboardHazeGaugeControl()
                            Case GetType(WallboardLabelControl)
                                NewInstance = New WallboardLabelControl()
                            Case GetType(WallboardQuarterGaugeControl)
                                NewInstance = New WallboardQuarterGaugeControl()
                            Case GetType(WallboardTableControl)
                                NewInstance = New WallboardTableControl()
                            Case GetType(WallboardChartControl)
                                NewInstance = New WallboardChartControl()
                            Case GetType(WallboardDigitalGaugeControl)
                                NewInstance = New WallboardDigitalGaugeControl()
                            Case GetType(WallboardTrafficlightIndicatorControl)
                                NewInstance = New WallboardTrafficlightIndicatorControl()
                            Case GetType(WallboardDigitalControl)
                                NewInstance = New WallboardDigitalControl()
                            Case GetType(WallboardLinearGaugeControl)
                                NewInstance = New WallboardLinearGaugeControl()
                            Case GetType(WallboardFullCircularGaugeControl)
                                NewInstance = New WallboardFullCircularGaugeControl()
                            Case GetType(WallboardThreeQuarterCircularGaugeControl)
                                NewInstance = New WallboardThreeQuarterCircularGaugeControl()
                            Case GetType(WallboardHalfCircularGaugeControl)
                                NewInstance = New WallboardHalfCircularGaugeControl()
                            Case GetType(WallboardLinearVerticalGaugeControl)
                                NewInstance = New WallboardLinearVerticalGaugeControl()
                            Case GetType(WallboardBrowserControl)
                                NewInstance = New WallboardBrowserControl()
                            Case GetType(WallboardImageControl)
                                NewInstance = New WallboardImageControl()
                            Case GetType(WallboardSmilieIndicatorControl)
                                NewInstance = New WallboardSmilieIndicatorControl()
                            Case GetType(WallboardArrowIndicatorControl)
                                NewInstance = New WallboardArrowIndicatorControl()
                            Case GetType(WallboardCurrencyIndicatorControl)
                                NewInstance = New WallboardCurrencyIndicatorControl()
                            Case GetType(WallboardElectricLightIndicatorControl)
                                NewInstance = New WallboardElectricLightIndicatorControl()
                            Case GetType(WallboardFlagIndicatorControl)
                                NewInstance = New WallboardFlagIndicatorControl()
                        End Select
                        ' The new instance fills its layout cell and is marked resizable, unlike
                        ' the palette sample it was cloned from.
                        If Not NewInstance Is Nothing Then
                            NewInstance.CanResize = True
                            NewInstance.Dock = System.Windows.Forms.DockStyle.Fill

                            ' The wrapper item has no caption and stretches the control over its
                            ' client area.
                            Dim LayoutControlItem As New LayoutControlItem
                            LayoutControlItem.Control = NewInstance
                            ' The item name equals the control's GUID, because the constructor set
                            ' LayoutItemGUID to the same value.
                            LayoutControlItem.Name = NewInstance.LayoutItemGUID
                            LayoutControlItem.TextVisible = False
                            LayoutControlItem.AllowHotTrack = True
                            LayoutControlItem.ContentVisible = True
                            LayoutControlItem.FillControlToClientArea = True

                            DraggedLayoutControlItem = LayoutControlItem
                            ' DoDragDrop blocks until the drop finishes or is cancelled; the
                            ' dragged data is the layout item, not the control.
                            Me.DoDragDrop(DraggedLayoutControlItem, System.Windows.Forms.DragDropEffects.All)
                        End If
                    Else
                        ' For a table, a press on certain grid areas returns False, and no drag
                        ' starts there, so the grid can handle the press itself.
                        OK = HitResult(sender, e)
                        If OK Then
                            Dim LayoutControl As LayoutControl = CType(Me.Parent, LayoutControl)
                            ' Finds the item that already hosts this control so it is moved rather
                            ' than copied; the cast throws when the parent is not a LayoutControl.
                            Dim LayoutControlItem As LayoutControlItem = LayoutControl.GetItemByControl(Me)
                            DraggedLayoutControlItem = LayoutControlItem

                            Me.DoDragDrop(DraggedLayoutControlItem, System.Windows.Forms.DragDropEffects.All)
                        End If
                    End If
                End If
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If My.Computer.Keyboard.AltKeyDown Then

                    End If

                    Try

                        ' Baseline for every right click: Delete and Designer on, the rest off.
                        ' The per-type branches below adjust this, and any item a branch does not
                        ' touch keeps its baseline value.
                        MenuDelete.Visibility = XtraBars.BarItemVisibility.Always
                        MenuDesigner.Visibility = XtraBars.BarItemVisibility.Always

                        MenuConfigurator.Visibility = XtraBars.BarItemVisibility.Never
                        RowFilterFormulaItem.Visibility = XtraBars.BarItemVisibility.Never
                        TransparentCellsItem.Visibility = XtraBars.BarItemVisibility.Never
                        FullScreenToggleMenue.Visibility = XtraBars.BarItemVisibility.Never
                        StayOnTopMenu.Visibility = XtraBars.BarItemVisibility.Never

                        ' Exact type match again. For example, a WallboardLabelControl keeps
                        ' Designer and Delete from the baseline but hides Formula, Add column,
                        ' Font size and Style chooser.
                        Select Case Me.GetType()
                            Case  _
                        GetType(WallboardQuarterGaugeControl), GetType(WallboardLinearGaugeControl), _
                        GetType(WallboardFullCircularGaugeControl), GetType(WallboardThreeQuarterCircularGaugeControl), _
                        GetType(WallboardHalfCircularGaugeControl), GetType(WallboardHazeGaugeControl), _
                        GetType(WallboardIgnisGaugeControl), GetType(WallboardLinearVerticalGaugeControl)
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Always
                            Case GetType(WallboardChartControl)
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                                RowFilterFormulaItem.Visibility = XtraBars.BarItemVisibility.Always
                            ' Tables hide the designer but show their grid tools. The caption of
                            ' the transparency item names the action the click will perform, which
                            ' depends on the current TransparentCells value.
                            Case GetType(WallboardTableControl)
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                MenuDesigner.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Always
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Always
                                RowFilterFormulaItem.Visibility = XtraBars.BarItemVisibility.Always
                                TransparentCellsItem.Visibility = XtraBars.BarItemVisibility.Always
                                Dim myTable As WallboardTableControl = CType(Me, WallboardTableControl)
                                ' When cells are already transparent, the item offers to switch
                                ' back to cell appearance; otherwise it offers transparent cells.
                                If myTable.TransparentCells Then
                                    TransparentCellsItem.Caption = Localizer.Localize("AppearenceCells")
                                Else
                                    TransparentCellsItem.Caption = Localizer.Localize("TransparentCells")
                                End If
                            Case GetType(WallboardLabelControl)
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                            Case GetType(WallboardDigitalControl), GetType(WallboardDigitalGaugeControl)
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Always
                            Case GetType(WallboardTrafficlightIndicatorControl), GetType(WallboardSmilieIndicatorControl), _
                                 GetType(WallboardArrowIndicatorControl), GetType(WallboardCurrencyIndicatorControl), _
                                 GetType(WallboardElectricLightIndicatorControl), GetType(WallboardFlagIndicatorControl)
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                            Case GetType(WallboardBrowserControl), GetType(WallboardImageControl)
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                            ' Any type not listed keeps only Delete from the editing items.
                            Case Else
                                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                                MenuDesigner.Visibility = XtraBars.BarItemVisibility.Never
                                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                        End Select
                        ' Runs after the type branches so it can override them: a right click on
                        ' one of the table areas rejected by HitResult hides Add column, Font size
                        ' and Delete, whatever the type branch set.
                        OK = HitResult(sender, e)
                        If Not OK Then ' no not delete if right click not onto curser
                            AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                            FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                            MenuDelete.Visibility = XtraBars.BarItemVisibility.Never
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If
            Else
                ' Outside the editing hosts the menu shows only the window items, full screen and
                ' stay on top.
                AddColumnItem.Visibility = XtraBars.BarItemVisibility.Never
                FontSizeItem.Visibility = XtraBars.BarItemVisibility.Never
                MenuDesigner.Visibility = XtraBars.BarItemVisibility.Never
                MenuFormula.Visibility = XtraBars.BarItemVisibility.Never
                MenuDelete.Visibility = XtraBars.BarItemVisibility.Never
                StyleChooser.Visibility = XtraBars.BarItemVisibility.Never
                RowFilterFormulaItem.Visibility = XtraBars.BarItemVisibility.Never
                TransparentCellsItem.Visibility = XtraBars.BarItemVisibility.Never
                MenuConfigurator.Visibility = XtraBars.BarItemVisibility.Never

                FullScreenToggleMenue.Visibility = BarItemVisibility.Always
                StayOnTopMenu.Visibility = BarItemVisibility.Always
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub CopyToClipboard(objectToCopy As WallboardControl)
        Dim dataFormat = DataFormats.Serializable
        Dim dataObject As IDataObject = New DataObject
        dataObject.SetData(dataFormat, False, objectToCopy)
        Clipboard.SetDataObject(dataObject, False)
    End Sub

    Private Sub WallboardControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            ' Since the handler is bound to this control's own MouseUp, its sender is this
            ' control, and the method returns before reaching the base call.
            If sender Is Me Then
                Return
            End If
        Catch ex As Exception
        End Try
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Diagnose if inside a cell
    ''' Return False if outside a cell, True if inside a cell
    ''' </summary>
    Private Function HitResult(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean
        ' Defaults to True: non-table senders, subclasses of the table type (the type check is
        ' exact) and any exception all count as inside a cell.
        Try
            If sender.GetType Is GetType(WallboardTableControl) Then
                Dim myTableControl As WallboardTableControl = CType(sender, WallboardTableControl)
                ' The hit test uses the mouse location of the event against the table's GridView1.
                Dim hit As GridHitTest = myTableControl.GridView1.CalcHitInfo(e.Location).HitTest
                'Te hit object will return GridHitTest class related members
                If hit = CType(1, GridHitTest) Or hit = CType(2, GridHitTest) Or hit = CType(18, GridHitTest) Or hit = CType(19, GridHitTest) Or hit = CType(20, GridHitTest) Then  'If the hit object is the column name
                    Return False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return True
    End Function

    Private Sub StyleChooser_ItemClick(sender As System.Object, e As XtraBars.ItemClickEventArgs) Handles StyleChooser.ItemClick
        ' The popup is closed before the handler starts, so it does not stay open behind the
        ' dialog.
        ControlPopupMenu.HidePopup()
        Try
            ' Makes DevExpress formatting follow the thread culture, which is then reset to the
            ' application culture before the dialog opens.
            FormatInfo.AlwaysUseThreadFormat = True

            System.Threading.Thread.CurrentThread.CurrentUICulture = GeneralFunctions.CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = GeneralFunctions.CurrentCulture
            ShowStyleChooser()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub MenuDelete_ItemClick(sender As System.Object, e As XtraBars.ItemClickEventArgs) Handles MenuDelete.ItemClick
        ControlPopupMenu.HidePopup()
        Try

            'Code nutzen, um LayoutControl zu finden
            Dim LayoutControl As LayoutControl = CType(Me.Parent, LayoutControl)
            ' Looks up the item through the parent LayoutControl; if the parent is any other
            ' control, the cast throws and nothing is removed.
            Dim LayoutControlItem As LayoutControlItem = LayoutControl.GetItemByControl(Me)
            ' The item is first taken out of its group, so the layout no longer refers to the
            ' control that is disposed next.
            LayoutControlItem.Parent.Remove(LayoutControlItem)

            ' Clearing the parent before disposing detaches the control from the LayoutControl's
            ' control collection.
            If Not LayoutControlItem.Control Is Nothing Then
                LayoutControlItem.Control.Parent = Nothing
                LayoutControlItem.Control.Dispose()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub MenuDesigner_ItemClick(sender As System.Object, e As XtraBars.ItemClickEventArgs) Handles MenuDesigner.ItemClick
        ControlPopupMenu.HidePopup()
        Try
            FormatInfo.AlwaysUseThreadFormat = True

            System.Threading.Thread.CurrentThread.CurrentUICulture = GeneralFunctions.CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = GeneralFunctions.CurrentCulture
            ShowWizard()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ControlPopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ControlPopupMenu.BeforePopup
        Try
            ' Palette controls never show a context menu; only placed controls do.
            If Me.Parent.Name = "WallboardComponentsPanel" Then e.Cancel = True   'Disable menus when in components
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Overridable Sub ShowWizard()

    End Sub


    ''' <summary>
    ''' Applies only to gauge and digital controls and always styles the first gauge in their
    ''' GaugeControl; an empty gauge collection throws, and the exception is logged. For any other
    ''' type nothing happens.
    ''' </summary>
    Public Sub ShowStyleChooser()
        Try
            If TypeOf Me Is WallboardGaugeControl Then
                Dim mycontrol As WallboardGaugeControl = CType(Me, WallboardGaugeControl)
                DevExpress.XtraGauges.Core.StyleChooser.Show(mycontrol.GaugeControl.Gauges(0))
            ElseIf TypeOf Me Is WallboardDigitalControl Then
                Dim mycontrol As WallboardDigitalControl = CType(Me, WallboardDigitalControl)
                DevExpress.XtraGauges.Core.StyleChooser.Show(mycontrol.GaugeControl.Gauges(0))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ControlPopupMenu_PaintMenuBar(ByVal sender As Object, ByVal e As BarCustomDrawEventArgs) Handles ControlPopupMenu.PaintMenuBar
    End Sub

    Private Sub FullScreenToggleMenue_ItemClick(sender As System.Object, e As XtraBars.ItemClickEventArgs) Handles FullScreenToggleMenue.ItemClick
        Try
            ControlPopupMenu.HidePopup()
            ' Only a control whose grandparent is named Wallboard can change the form; elsewhere
            ' the click does nothing.
            If Me.Parent.Parent.Name = "Wallboard" Then
                Dim myform As Form = Me.Parent.Parent.FindForm
                ' A borderless form counts as full screen. Example: a sizable 1024x768 form stores
                ' 1024x768, becomes borderless, maximized and top-most; the next click makes it
                ' sizable, normal and not top-most, and restores it to 1024x768.
                If myform.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
                    myform.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                    myform.WindowState = Windows.Forms.FormWindowState.Normal
                    myform.TopMost = False
                    ' Comparing with Nothing tests for an empty Size, so a form is only resized
                    ' when a size was recorded.
                    If Not WallboardControl.SizeBeforeFullScreen = Nothing Then
                        myform.Size = WallboardControl.SizeBeforeFullScreen
                    End If
                Else
                    ' The size is stored before the maximize, while the form still has its
                    ' windowed size.
                    WallboardControl.SizeBeforeFullScreen = myform.Size
                    myform.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    myform.WindowState = Windows.Forms.FormWindowState.Maximized
                    myform.TopMost = True

                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub StayOnTopMenu_ItemClick(sender As System.Object, e As XtraBars.ItemClickEventArgs) Handles StayOnTopMenu.ItemClick
        Try
            ControlPopupMenu.HidePopup()
            ' Same grandparent rule as the full screen toggle; the click flips TopMost on the
            ' hosting form.
            If Me.Parent.Parent.Name = "Wallboard" Then
                Dim myform As Form = Me.Parent.Parent.FindForm
                If myform.TopMost Then
                    myform.TopMost = False
                Else
                    myform.TopMost = True

                End If
                ' The height grows by one pixel and shrinks back, for example 800x600, then
                ' 800x601, then 800x600, so the form goes through two resize passes and ends at
                ' its original size.
                myform.Size = New Size(myform.Size.Width, myform.Size.Height + 1)
                myform.Size = New Size(myform.Size.Width, myform.Size.Height - 1)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
