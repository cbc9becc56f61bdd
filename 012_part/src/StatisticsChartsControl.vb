Imports VellaTo
Imports wellevex.Agent
Imports wellevex.Localization

Namespace myCCControls

    ''' <summary>
    ''' Chart of the agent's conversations per conversation type, presented and connected, from the realtime agent
    ''' statistics, drawn as columns or bars. Its menu picks the kind and can be minimized; SerializedLayout is the
    ''' kind chosen.
    ''' </summary>
    Public Class StatisticsChartsControl
        Inherits myCCLayoutControl

        Public Event LayoutChanged(ByVal sender As Object, ByVal e As EventArgs)

        Private Enum ChartKind
            Columns
            Bars
        End Enum

        Private WithEvents _API As AgentAPI
        Private WithEvents Chart As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.White}
        Private ReadOnly Menu As New ToolStrip With {.Dock = DockStyle.Top}
        Private Kind As ChartKind = ChartKind.Columns
        Private Points As New List(Of Tuple(Of String, Integer, Integer))

        Public Sub New()
            For Each k As ChartKind In [Enum].GetValues(GetType(ChartKind))
                Dim Item As New ToolStripButton(Localizer.Localize(k.ToString())) With {.Tag = k}
                AddHandler Item.Click, Sub(sender, e)
                                           Kind = CType(CType(sender, ToolStripItem).Tag, ChartKind)
                                           Chart.Invalidate()
                                           RaiseEvent LayoutChanged(Me, EventArgs.Empty)
                                       End Sub
                Menu.Items.Add(Item)
            Next
            Controls.Add(Chart)
            Controls.Add(Menu)
        End Sub

        Public Property API As AgentAPI
            Get
                Return _API
            End Get
            Set(ByVal value As AgentAPI)
                _API = value
                UpdateData()
            End Set
        End Property

        ''' <summary>
        ''' Whether the chart-kind menu is hidden.
        ''' </summary>
        Public Property RibbonMenuMinimized As Boolean
            Get
                Return Not Menu.Visible
            End Get
            Set(ByVal value As Boolean)
                Menu.Visible = Not value
            End Set
        End Property

        ''' <summary>
        ''' The chart kind (columns or bars) as UTF-8 text.
        ''' </summary>
        Public Property SerializedLayout As Byte()
            Get
                Return System.Text.Encoding.UTF8.GetBytes(Kind.ToString())
            End Get
            Set(ByVal value As Byte())
                If value Is Nothing OrElse value.Length = 0 Then Return
                [Enum].TryParse(System.Text.Encoding.UTF8.GetString(value), Kind)
                Chart.Invalidate()
            End Set
        End Property

        Private Sub API_my_RealtimeAgentStatisticsReceived(ByVal sender As Object, ByVal e As wellevex.Client.RealtimeAgentStatisticsEventArgs) Handles _API.my_RealtimeAgentStatisticsReceived
            UpdateData()
        End Sub

        ''' <summary>
        ''' One point per conversation type the agent was presented: presented and connected counts.
        ''' </summary>
        Private Sub UpdateData()
            Me.BeginInvokeIfRequired(
                Sub()
                    Try
                        If API Is Nothing OrElse API.Agent Is Nothing OrElse API.RealtimeAgentStatistics Is Nothing Then Return
                        Dim NewPoints As New List(Of Tuple(Of String, Integer, Integer))
                        For Each Type As ConversationType In [Enum].GetValues(GetType(ConversationType))
                            Dim Presented As Integer = API.RealtimeAgentStatistics.UniquePresented(API.Agent, Type)
                            If Presented = 0 Then Continue For
                            NewPoints.Add(Tuple.Create(Localizer.Localize(Type.ToString()), Presented, API.RealtimeAgentStatistics.UniqueConnected(API.Agent, Type)))
                        Next
                        Points = NewPoints
                        Chart.Invalidate()
                    Catch ex As Exception
                        ControlsTrace.Trace.Error(ex)
                    End Try
                End Sub)
        End Sub

        ''' <summary>
        ''' Each conversation type gets a slot with two bars, presented (blue) and connected (green), scaled to the
        ''' largest count, and its name below (columns) or beside (bars).
        ''' </summary>
        Private Sub Chart_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Chart.Paint
            Dim Current As List(Of Tuple(Of String, Integer, Integer)) = Points
            If Current.Count = 0 Then Return
            Dim Max As Integer = Math.Max(1, Current.Max(Function(p) Math.Max(p.Item2, p.Item3)))
            Dim Area As Rectangle = Chart.ClientRectangle
            Area.Inflate(-4, -4)
            Dim LabelSize As Integer = Font.Height + 4
            For i As Integer = 0 To Current.Count - 1
                Dim p = Current(i)
                If Kind = ChartKind.Columns Then
                    Dim SlotWidth As Integer = Area.Width \ Current.Count
                    Dim Height As Integer = Area.Height - LabelSize
                    Dim x As Integer = Area.Left + i * SlotWidth
                    Dim BarWidth As Integer = Math.Max(1, SlotWidth \ 3)
                    Dim h1 As Integer = Height * p.Item2 \ Max, h2 As Integer = Height * p.Item3 \ Max
                    e.Graphics.FillRectangle(Brushes.SteelBlue, x + BarWidth \ 2, Area.Top + Height - h1, BarWidth, h1)
                    e.Graphics.FillRectangle(Brushes.SeaGreen, x + BarWidth \ 2 + BarWidth, Area.Top + Height - h2, BarWidth, h2)
                    e.Graphics.DrawString(p.Item1, Font, Brushes.Black, x, Area.Bottom - LabelSize + 2)
                Else
                    Dim SlotHeight As Integer = Area.Height \ Current.Count
                    Dim Width As Integer = Area.Width \ 2
                    Dim y As Integer = Area.Top + i * SlotHeight
                    Dim BarHeight As Integer = Math.Max(1, SlotHeight \ 3)
                    e.Graphics.DrawString(p.Item1, Font, Brushes.Black, Area.Left, y + BarHeight \ 2)
                    e.Graphics.FillRectangle(Brushes.SteelBlue, Area.Left + Width, y + BarHeight \ 2, Width * p.Item2 \ Max, BarHeight)
                    e.Graphics.FillRectangle(Brushes.SeaGreen, Area.Left + Width, y + BarHeight \ 2 + BarHeight, Width * p.Item3 \ Max, BarHeight)
                End If
            Next
        End Sub

    End Class

End Namespace
