' Lets the user pick or type a .NET format string and shows a live preview of it. Setting DataType
' fills the combo box with date or number patterns, and the combo box text itself is the
' FormatPattern value. Changing the selection, or the control becoming visible, calls
' ShowTestText. That method formats a sample value of the current DataType with the pattern into
' TestOutputLabel. Since the list and the preview both branch on DataType, set DataType before
' expecting any list or preview.
Imports wellevex.Localization
Imports VellaTo

Public Class FormatPatternControl

    ''' <summary>
    ''' Reads and writes the combo box text directly, so a pattern the user typed by hand is
    ''' returned as is, even if it is not in the list.
    ''' </summary>
    Public Property FormatPattern() As String
        Get
            Return PatternComboBox.Text
        End Get
        Set(ByVal value As String)
            PatternComboBox.Text = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' The label caption comes from the localizer under the key "FormatPattern".
        PatternLBL.Text = Localizer.Localize("FormatPattern")
    End Sub

    Private _DataType As Type
    ''' <summary>
    ''' Date and Integer/Double load their own pattern lists. Any other type, including Nothing,
    ''' leaves the current list untouched.
    ''' </summary>
    Public Property DataType() As Type
        Get
            Return _DataType
        End Get
        Set(ByVal value As Type)
            ' The field is stored before the invoke, so the lambda's read of DataType sees the new
            ' value even when it runs on another thread.
            _DataType = value
            'make sure that the DropDown list is created in the control's thread
            Me.InvokeIfRequired(Sub()
                                    Select Case DataType
                                        ' In VB, Date is an alias for System.DateTime, so both
                                        ' listed types are the same case.
                                        Case GetType(Date), GetType(DateTime)
                                            createDateTimeFormatList()
                                        Case GetType(Integer), GetType(Double)
                                            createNumberFormatList()
                                    End Select
                                End Sub)
        End Set
    End Property

    Private Sub PatternComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles PatternComboBox.SelectedIndexChanged
        ShowTestText()
    End Sub

    ''' <summary>
    ''' Each supported type gets a fixed sample, formatted with the current culture. For example,
    ''' Integer with "#,#" gives 123456 as "123,456" under en-US, and Double with "n2" gives 1.23456
    ''' as "1.23". For a DataType outside these cases the label keeps its old text.
    ''' </summary>
    Private Sub ShowTestText()
        Select Case DataType
            Case GetType(Date), GetType(DateTime)
                ' Uses the current time, so the date preview shows a different value each time it
                ' is refreshed.
                TestOutputLabel.Text = Now.ToString(PatternComboBox.Text)
            Case GetType(Integer)
                TestOutputLabel.Text = 123456.ToString(PatternComboBox.Text)
            Case GetType(Double)
                TestOutputLabel.Text = CDbl(1.23456).ToString(PatternComboBox.Text)
        End Select
    End Sub

    Private Sub createDateTimeFormatList()

        ' Clearing first makes a change of DataType replace the list instead of appending to it.
        PatternComboBox.Properties.Items.Clear()

        With PatternComboBox.Properties.Items
            ' The empty entry lets the user choose no pattern; DateTime.ToString with an empty
            ' format falls back to the general "G" format.
            .Add("")
            ' The % prefix makes "d" read as the custom day-of-month specifier instead of the
            ' standard short-date pattern.
            .Add("%d")
            .Add("M/d/yyyy")
            .Add("M/d/yy")
            .Add("MM/dd/yy")
            .Add("MM/dd/yyyy")
            .Add("yy/MM/dd")
            .Add("yyyy-MM-dd")
            .Add("dd-MMM-yy")
            .Add("dddd, MMMM d.yyyy")
            .Add("MMMM d, yyyy")
            .Add("dddd, d MMMM, yyyy")
            .Add("d MMMM, yyyy")
            .Add("dddd, MMMM d, yyyy h:mm tt")
            .Add("dddd, MMMM d, yyyy hh:mm tt")
            .Add("dddd, MMMM d, yyyy H:mm")
            .Add("dddd, MMMM d, yyyy HH:mm")
            .Add("MMMM d, yyyy h:mm tt")
            .Add("MMMM d, yyyy hh:mm tt")
            .Add("MMMM d, yyyy H:mm")
            .Add("MMMM d, yyyy HH:mm")
            .Add("dddd, d MMMM, yyyy h:mm tt")
            .Add("dddd, d MMMM, yyyy hh:mm tt")
            .Add("dddd, d MMMM, yyyy H:mm")
            .Add("dddd, d MMMM, yyyy HH:mm")
            .Add("d MMMM, yyyy h:mm tt")
            .Add("d MMMM, yyyy hh:mm tt")
            .Add("d MMMM, yyyy H:mm")
            .Add("d MMMM, yyyy HH:mm")
            .Add("dddd, MMMM d,yyyy h:mm:ss tt")
            .Add("dddd, MMMM d,yyyy hh:mm:ss tt")
            .Add("dddd, MMMM d,yyyy H:mm:ss")
            .Add("dddd, MMMM d,yyyy HH:mm:ss")
            .Add("MMM d, yyyy h:mm:ss tt")
            .Add("MMM d, yyyy hh:mm:ss tt")
            .Add("MMM d, yyyy H:mm:ss")
            .Add("MMM d, yyyy HH:mm:ss")
            .Add("dddd, d MMMM, yyyy h:mm:ss tt")
            .Add("dddd, d MMMM, yyyy hh:mm:ss tt")
            .Add("dddd, d MMMM, yyyy H:mm:ss")
            .Add("dddd, d MMMM, yyyy HH:mm:ss")
            .Add("d MMMM, yyyy h:mm:ss tt")
            .Add("d MMMM, yyyy hh:mm:ss tt")
            .Add("d MMMM, yyyy H:mm:ss")
            .Add("d MMMM, yyyy HH:mm:ss")
            .Add("M/d/yyyy h:mm tt")
            .Add("M/d/yyyy hh:mm tt")
            .Add("M/d/yyyy H:mm")
            .Add("M/d/yyyy HH:mm")
            .Add("M/d/yy h:mm tt")
            .Add("M/d/yy hh:mm tt")
            .Add("M/d/yy H:mm")
            .Add("M/d/yy HH:mm")
            .Add("MM/dd/yy h:mm tt")
            .Add("MM/dd/yy hh:mm tt")
            .Add("MM/dd/yy H:mm")
            .Add("MM/dd/yy HH:mm")
            .Add("MM/dd/yyyy h:mm tt")
            .Add("MM/dd/yyyy hh:mm tt")
            .Add("MM/dd/yyyy H:mm")
            .Add("MM/dd/yyyy HH:mm")
            .Add("yy/MM/dd h:mm tt")
            .Add("yy/MM/dd hh:mm tt")
            .Add("yy/MM/dd H:mm")
            .Add("yy/MM/dd HH:mm")
            .Add("yyyy-MM-dd h:mm tt")
            .Add("yyyy-MM-dd hh:mm tt")
            .Add("yyyy-MM-dd H:mm")
            .Add("yyyy-MM-dd HH:mm")
            .Add("dd-MMM-yy h:mm tt")
            .Add("dd-MMM-yy hh:mm tt")
            .Add("dd-MMM-yy H:mm")
            .Add("dd-MMM-yy HH:mm")
            .Add("M/d/yyyy h:mm tt")
            .Add("M/d/yyyy hh:mm tt")
            .Add("M/d/yyyy H:mm")
            .Add("M/d/yyyy HH:mm")
            .Add("M/d/yy h:mm tt")
            .Add("M/d/yy hh:mm tt")
            .Add("M/d/yy H:mm")
            .Add("M/d/yy HH:mm")
            .Add("MM/dd/yy h:mm tt")
            .Add("MM/dd/yy hh:mm tt")
            .Add("MM/dd/yy H:mm")
            .Add("MM/dd/yy HH:mm")
            .Add("MM/dd/yyyy h:mm tt")
            .Add("MM/dd/yyyy hh:mm tt")
            .Add("MM/dd/yyyy H:mm")
            .Add("MM/dd/yyyy HH:mm")
            .Add("yy/MM/dd h:mm tt")
            .Add("yy/MM/dd hh:mm tt")
            .Add("yy/MM/dd H:mm")
            .Add("yy/MM/dd HH:mm")
            .Add("yyyy-MM-dd h:mm tt")
            .Add("yyyy-MM-dd hh:mm tt")
            .Add("yyyy-MM-dd H:mm")
            .Add("yyyy-MM-dd HH:mm")
            .Add("dd-MMM-yy h:mm tt")
            .Add("dd-MMM-yy hh:mm tt")
            .Add("dd-MMM-yy H:mm")
            .Add("dd-MMM-yy HH:mm")
            .Add("MMMM d")
            ' Quoted literals keep the separators fixed whatever the culture. "ffffff" prints six
            ' fractional-second digits, and "k" appends the time-zone offset.
            .Add("yyyy'-'MM'-'dd'T'HH':'mm':'ss.ffffffk")
            ' The GMT suffix is literal text here; the value is not converted to UTC before
            ' formatting.
            .Add("ddd, dd MMM yyyy HH':'mm':'ss 'GMT'")
            .Add("yyyy'-'MM'-'dd'T'HH':'mm':'ss")
            .Add("h:mm tt")
            .Add("hh:mm tt")
            .Add("H:mm")
            .Add("HH:mm")
            .Add("h:mm:ss tt")
            .Add("hh:mm:ss tt")
            .Add("H:mm:ss")
            .Add("HH:mm:ss")
            ' The 'Z' is a literal, so a local time formatted with this pattern is labelled as UTC
            ' without being converted.
            .Add("yyyy'-'MM'-'dd'T'HH':'mm':'ss'Z'")
            .Add("dddd, MMMM d, yyyy h:mm:ss tt")
            .Add("dddd, MMMM d, yyyy hh:mm:ss tt")
            .Add("dddd, MMMM d, yyyy H:mm:ss")
            .Add("dddd, MMMM d, yyyy HH:mm:ss")
            .Add("MMMM d,yyyy h:mm:ss tt")
            .Add("MMMM d,yyyy hh:mm:ss tt")
            .Add("MMMM d,yyyy H:mm:ss")
            .Add("MMMM d,yyyy HH:mm:ss")
            .Add("dddd, d MMMM, yyyy h:mm:ss tt")
            .Add("dddd, d MMMM, yyyy hh:mm:ss tt")
            .Add("dddd, d MMMM, yyyy H:mm:ss")
            .Add("dddd, d MMMM, yyyy HH:mm:ss")
            .Add("d MMMM, yyyy h:mm:ss tt")
            .Add("d MMMM, yyyy hh:mm:ss tt")
            .Add("d MMMM, yyyy H:mm:ss")
            .Add("d MMMM, yyyy HH:mm:ss")
            .Add("MMMM yyyy")
        End With

    End Sub

    Private Sub createNumberFormatList()

        ' Also clears first, for the same reason as the date list.
        PatternComboBox.Properties.Items.Clear()

        With PatternComboBox.Properties.Items
            ' Traced on the Integer sample 123456: "#.00" gives "123456.00", and "e" gives
            ' "1.234560e+005". On the Double sample 1.23456, "n1" and "f1" both give "1.2".
            .Add("#.00")
            .Add("#,#")
            .Add("n")
            .Add("n1")
            .Add("n2")
            .Add("e")
            .Add("e1")
            .Add("f")
            .Add("f1")
        End With

    End Sub

    Private Sub createPercentFormatList()

        PatternComboBox.Properties.Items.Clear()

        With PatternComboBox.Properties.Items
            .Add("0.00%")
            .Add("0%")
        End With
    End Sub

    Private Sub createCurrencyFormatList()

        PatternComboBox.Properties.Items.Clear()

        With PatternComboBox.Properties.Items
            .Add("$0.00")
            .Add("$0")
            .Add("c")
            .Add("c0")
            .Add("c1")
            .Add("c2")
        End With
    End Sub

    Private Sub FormatPatternControl_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Refreshes the preview only on becoming visible, so the label matches a pattern set while
        ' the control was hidden.
        If Visible Then
            ShowTestText()
        End If
    End Sub


End Class
