<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShortStatisticsControl
    Inherits myCCLayoutControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Bar_HandlingTime As InformationProgressElementControl = New InformationProgressElementControl()
    Private Bar_ActivityTime As InformationProgressElementControl = New InformationProgressElementControl()
    Private Bar_WrapupTime As InformationProgressElementControl = New InformationProgressElementControl()
    Private Bar_CallCount As InformationProgressElementControl = New InformationProgressElementControl()
    Private Bar_FaxCount As InformationProgressElementControl = New InformationProgressElementControl()
    Private Bar_EMailCount As InformationProgressElementControl = New InformationProgressElementControl()
    Private Bar_WebChatCount As InformationProgressElementControl = New InformationProgressElementControl()

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' InformationProgressBars
        ' 
        Appearance.BackColor = System.Drawing.Color.Transparent
        Appearance.Options.UseBackColor = True
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Name = "InformationProgressBars"
        Size = New System.Drawing.Size(180, 14)
        ResumeLayout(False)

    End Sub

End Class
