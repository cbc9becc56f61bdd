' A layout item that can be moved into another LayoutControl and later returned to its first
' owner. MoveToLayout records the owner, the hosted control and the visibility, hides this item,
' hosts the control in a new item of the target layout, and then detaches the control.
' RestoreToLayout relies on those recorded fields, so it only works correctly after MoveToLayout.
' It puts back the owner and control right away, while visibility and ItemDocked follow on a
' background task.
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports VellaTo

Public Class myCCLayoutControlItem
    Inherits LayoutControlItem


    Public Event ItemDocked As EventHandler(Of myCCLayoutControlItem)

    ''' <summary>
    ''' Shared by all instances and applied as padding on each side when an item is constructed.
    ''' </summary>
    Public Shared PaddingSize As Integer = 3

    ''' <summary>
    ''' Minimum size, used both as MinSize and as the lower bound for LastSize.
    ''' </summary>
    Dim MinLastSize As Size = New Size(50, 50)
    Dim _LastSize As Size
    Public Property LastSize As Size
        Get
            ' Clamps each dimension separately on read, so a stored (30, 80) is returned as (50,
            ' 80).
            If _LastSize.Height < MinLastSize.Height Then _LastSize.Height = MinLastSize.Height
            If _LastSize.Width < MinLastSize.Width Then _LastSize.Width = MinLastSize.Width
            Return _LastSize
        End Get
        Set(value As Size)
            _LastSize = value
        End Set
    End Property

    Dim OriginalOwner As myCCDragDropLayoutControl
    Dim OriginalControl As Control
    Dim OriginalVisibility As LayoutVisibility
    Sub New()
        MyBase.New
        Me.Padding = New DevExpress.XtraLayout.Utils.Padding(PaddingSize)
        Me.SizeConstraintsType = SizeConstraintsType.Default
        Me.MinSize = MinLastSize
    End Sub

    Sub MoveToLayout(Layout As LayoutControl)
        OriginalVisibility = Me.Visibility
        ' The item is hidden before the owner check, so with no myCCDragDropLayoutControl owner it
        ' stays hidden and nothing is moved.
        Me.Visibility = LayoutVisibility.Never
        OriginalOwner = CType(Owner, myCCDragDropLayoutControl)
        If Not OriginalOwner Is Nothing Then
            OriginalOwner.LayoutChanged()
            OriginalControl = Me.Control
            Me.Owner = Layout
            ' The new item in the target layout has the caption "A" and hosts the same control
            ' object.
            With Layout.AddItem("A", Control)
                .ContentVisible = True
                .FillControlToClientArea = True
                .Owner = Layout
                .Visibility = LayoutVisibility.Always
            End With
            Layout.LayoutChanged()
            Me.RemoveControl()
        End If
    End Sub

    ''' <summary>
    ''' Call this only after MoveToLayout. Visibility and ItemDocked are applied about 500 ms later
    ''' on the owner's thread; an exception there is traced, and the event may then not fire.
    ''' </summary>
    Sub RestoreToLayout()
        ' Owner and Control are set back on the calling thread, while the item stays hidden until
        ' the delayed step runs.
        Me.Owner = OriginalOwner
        Me.Control = OriginalControl
        Task.Factory.StartNew(Sub()
                                  Try
                                      Threading.Thread.Sleep(500)
                                      OriginalOwner.InvokeIfRequired(Sub()
                                                                         Me.Visibility = OriginalVisibility
                                                                         OriginalOwner.LayoutChanged()
                                                                         ' The item is passed both as the sender and as the
                                                                         ' event argument.
                                                                         RaiseEvent ItemDocked(Me, Me)
                                                                     End Sub)
                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub
End Class
