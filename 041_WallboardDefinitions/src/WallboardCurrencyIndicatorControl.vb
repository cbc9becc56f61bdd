' Serializable state indicator whose constructor builds its components, then sets its Name to
' WallboardControlGUID.
<Serializable()> _
Partial Public Class WallboardCurrencyIndicatorControl
    Inherits WallboardStateIndicatorControl

    Public Sub New()
        InitializeComponent()
        ' Assigned after InitializeComponent, so this value overrides any Name set there.
        MyBase.Name = WallboardControlGUID
    End Sub

End Class
