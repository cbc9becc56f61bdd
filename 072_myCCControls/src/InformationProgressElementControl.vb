' Shows a text label above a progress bar and exposes the label text and the bar's minimum,
' maximum and position as properties. Each setter hands its assignment to InvokeIfRequired as a
' lambda, while each getter reads the inner control directly.
Imports VellaTo

Public Class InformationProgressElementControl

    Public Property BarText As String
        Get
            Return Text_Count.Text
        End Get
        Set(value As String)
            Me.InvokeIfRequired(Sub() Text_Count.Text = value)
        End Set
    End Property

    Public Property Minimum As Integer
        Get
            Return Bar_Count.Properties.Minimum
        End Get
        Set(value As Integer)
            Me.InvokeIfRequired(Sub() Bar_Count.Properties.Minimum = value)
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return Bar_Count.Properties.Maximum
        End Get
        Set(value As Integer)
            Me.InvokeIfRequired(Sub() Bar_Count.Properties.Maximum = value)
        End Set
    End Property


    Public Property Position As Integer
        Get
            ' Reads the bar's current value, which is not kept inside the Minimum..Maximum range
            ' by any code here.
            Return Bar_Count.Position()
        End Get
        Set(value As Integer)
            Me.InvokeIfRequired(Sub() Bar_Count.Position = value)
        End Set
    End Property
End Class
