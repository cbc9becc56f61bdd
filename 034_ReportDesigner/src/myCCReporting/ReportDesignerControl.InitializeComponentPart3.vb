Imports DevExpress.XtraPrinting

Imports System.Resources

Imports myCCReport
Imports VellaTo
Imports DevExpress.XtraReports.UserDesigner

Imports DevExpress.XtraReports.UserDesigner.Native
Imports DevExpress.Utils

Namespace myCCReporting
    Partial Public Class ReportDesignerControl
        Inherits DevExpress.XtraEditors.XtraUserControl

        <DebuggerStepThrough()> _
        Private Sub InitializeComponentPart3()
            Dim superToolTip36 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem36 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem36 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip37 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem37 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem37 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip38 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem38 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem38 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip39 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem39 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem39 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip40 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem40 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem40 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip41 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem41 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem41 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip42 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem42 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem42 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip43 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem43 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem43 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip44 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem44 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem44 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip45 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem45 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem45 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip46 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem46 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem46 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip47 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem47 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem47 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip48 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem48 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem48 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip49 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem49 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem49 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip50 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem50 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem50 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip51 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem51 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem51 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip52 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem52 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem52 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip53 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem53 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem53 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip54 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem54 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem54 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip55 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem55 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem55 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip56 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem56 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem56 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip57 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem57 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem57 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip58 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem58 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem58 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip59 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem59 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem59 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip60 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem60 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem60 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip61 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem61 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem61 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip62 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem62 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem62 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip63 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem63 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem63 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip64 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem64 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem64 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip65 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem65 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem65 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip66 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem66 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem66 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip67 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem67 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem67 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip68 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem68 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem68 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip69 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem69 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem69 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip70 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem70 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem70 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip71 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem71 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem71 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip72 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem72 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem72 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip73 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem73 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem73 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip74 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem74 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem74 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip75 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem75 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem75 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip76 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem76 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem76 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip77 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem77 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem77 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip78 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem78 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem78 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip79 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem79 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem79 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip80 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem80 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem80 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip81 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem81 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem81 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip82 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem82 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem82 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip83 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem83 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem83 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip84 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem84 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem84 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip85 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem85 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem85 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip86 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem86 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem86 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip87 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem87 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem87 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip88 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem88 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem88 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip89 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem89 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem89 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip90 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem90 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem90 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip91 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem91 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem91 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip92 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem92 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem92 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip93 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem93 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem93 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip94 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem94 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem94 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip95 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem95 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem95 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip96 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem96 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem96 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip97 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem97 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem97 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip98 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem98 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem98 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip99 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem99 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem99 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip100 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem100 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem100 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip101 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem101 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem101 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip102 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem102 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem102 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip103 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem103 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem103 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            Dim superToolTip104 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
            Dim toolTipTitleItem104 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
            Dim toolTipItem104 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
            superToolTip36.FixedTooltipWidth = True
            toolTipTitleItem36.Text = "Rechten Rand"
            toolTipItem36.LeftIndent = 6
            toolTipItem36.Text = "Die selektierten Elemente den rechten Rand hinzufügen."
            superToolTip36.Items.Add(toolTipTitleItem36)
            superToolTip36.Items.Add(toolTipItem36)
            superToolTip36.MaxWidth = 210
            CommandBarItem36.SuperTip = superToolTip36
            '
            'CommandBarItem37
            '
            CommandBarItem37.Caption = "Untere Rahmenlinie"
            CommandBarItem37.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.BottomBorder
            CommandBarItem37.Enabled = False
            CommandBarItem37.Id = 42
            CommandBarItem37.Name = "CommandBarItem37"
            superToolTip37.FixedTooltipWidth = True
            toolTipTitleItem37.Text = "Untere Rahmenlinie"
            toolTipItem37.LeftIndent = 6
            toolTipItem37.Text = "Die selektierten Elemente am unteren Rand hinzufügen."
            superToolTip37.Items.Add(toolTipTitleItem37)
            superToolTip37.Items.Add(toolTipItem37)
            superToolTip37.MaxWidth = 210
            CommandBarItem37.SuperTip = superToolTip37
            '
            'CommandColorBarItem3
            '
            CommandColorBarItem3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandColorBarItem3.Caption = "Rahmenfarbe"
            CommandColorBarItem3.CloseSubMenuOnClick = False
            CommandColorBarItem3.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.BorderColor
            CommandColorBarItem3.Enabled = False
            CommandColorBarItem3.Id = 43
            CommandColorBarItem3.Name = "CommandColorBarItem3"
            superToolTip38.FixedTooltipWidth = True
            toolTipTitleItem38.Text = "Rahmenfarbe"
            toolTipItem38.LeftIndent = 6
            toolTipItem38.Text = "Die Rahmenfarbe ändern."
            superToolTip38.Items.Add(toolTipTitleItem38)
            superToolTip38.Items.Add(toolTipItem38)
            superToolTip38.MaxWidth = 210
            CommandColorBarItem3.SuperTip = superToolTip38
            '
            'CommandBarItem38
            '
            CommandBarItem38.ActAsDropDown = True
            CommandBarItem38.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandBarItem38.Caption = "Rahmenbreite"
            CommandBarItem38.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.BorderWidth
            CommandBarItem38.Enabled = False
            CommandBarItem38.Id = 44
            CommandBarItem38.Name = "CommandBarItem38"
            superToolTip39.FixedTooltipWidth = True
            toolTipTitleItem39.Text = "Rahmenbreite"
            toolTipItem39.LeftIndent = 6
            toolTipItem39.Text = "Ändern die Rahmenbreite."
            superToolTip39.Items.Add(toolTipTitleItem39)
            superToolTip39.Items.Add(toolTipItem39)
            superToolTip39.MaxWidth = 210
            CommandBarItem38.SuperTip = superToolTip39
            '
            'CommandBarItem39
            '
            CommandBarItem39.Caption = "Am Raster ausrichten"
            CommandBarItem39.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignToGrid
            CommandBarItem39.Enabled = False
            CommandBarItem39.Id = 45
            CommandBarItem39.Name = "CommandBarItem39"
            superToolTip40.FixedTooltipWidth = True
            toolTipTitleItem40.Text = "Am Raster ausrichten"
            toolTipItem40.LeftIndent = 6
            toolTipItem40.Text = "Richtet die selektierten Elemente am Raster aus."
            superToolTip40.Items.Add(toolTipTitleItem40)
            superToolTip40.Items.Add(toolTipItem40)
            superToolTip40.MaxWidth = 210
            CommandBarItem39.SuperTip = superToolTip40
            '
            'CommandBarItem40
            '
            CommandBarItem40.Caption = "Nach links ausrichten"
            CommandBarItem40.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignLeft
            CommandBarItem40.Enabled = False
            CommandBarItem40.Id = 46
            CommandBarItem40.Name = "CommandBarItem40"
            superToolTip41.FixedTooltipWidth = True
            toolTipTitleItem41.Text = "Nach links ausrichten"
            toolTipItem41.LeftIndent = 6
            toolTipItem41.Text = "Links ausrichten"
            superToolTip41.Items.Add(toolTipTitleItem41)
            superToolTip41.Items.Add(toolTipItem41)
            superToolTip41.MaxWidth = 210
            CommandBarItem40.SuperTip = superToolTip41
            '
            'CommandBarItem41
            '
            CommandBarItem41.Caption = "Mittig ausrichten"
            CommandBarItem41.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignVerticalCenters
            CommandBarItem41.Enabled = False
            CommandBarItem41.Id = 47
            CommandBarItem41.Name = "CommandBarItem41"
            superToolTip42.FixedTooltipWidth = True
            toolTipTitleItem42.Text = "Vertikal zentrieren"
            toolTipItem42.LeftIndent = 6
            toolTipItem42.Text = "Richtet die selektierten Elemente verikal zentriert aus."
            superToolTip42.Items.Add(toolTipTitleItem42)
            superToolTip42.Items.Add(toolTipItem42)
            superToolTip42.MaxWidth = 210
            CommandBarItem41.SuperTip = superToolTip42
            '
            'CommandBarItem42
            '
            CommandBarItem42.Caption = "Nach rechts ausrichten"
            CommandBarItem42.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignRight
            CommandBarItem42.Enabled = False
            CommandBarItem42.Id = 48
            CommandBarItem42.Name = "CommandBarItem42"
            superToolTip43.FixedTooltipWidth = True
            toolTipTitleItem43.Text = "Nach rechts ausrichten"
            toolTipItem43.LeftIndent = 6
            toolTipItem43.Text = "Richtet die selektierten Elemente rechts aus."
            superToolTip43.Items.Add(toolTipTitleItem43)
            superToolTip43.Items.Add(toolTipItem43)
            superToolTip43.MaxWidth = 210
            CommandBarItem42.SuperTip = superToolTip43
            '
            'CommandBarItem43
            '
            CommandBarItem43.Caption = "Nach oben ausrichten"
            CommandBarItem43.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignTop
            CommandBarItem43.Enabled = False
            CommandBarItem43.Id = 49
            CommandBarItem43.Name = "CommandBarItem43"
            superToolTip44.FixedTooltipWidth = True
            toolTipTitleItem44.Text = "Nach oben ausrichten"
            toolTipItem44.LeftIndent = 6
            toolTipItem44.Text = "Richtet die selektierten Elemente oben aus."
            superToolTip44.Items.Add(toolTipTitleItem44)
            superToolTip44.Items.Add(toolTipItem44)
            superToolTip44.MaxWidth = 210
            CommandBarItem43.SuperTip = superToolTip44
            '
            'CommandBarItem44
            '
            CommandBarItem44.Caption = "In der Mitte ausrichten"
            CommandBarItem44.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignHorizontalCenters
            CommandBarItem44.Enabled = False
            CommandBarItem44.Id = 50
            CommandBarItem44.Name = "CommandBarItem44"
            superToolTip45.FixedTooltipWidth = True
            toolTipTitleItem45.Text = "In der Mitte ausrichten"
            toolTipItem45.LeftIndent = 6
            toolTipItem45.Text = "Richtet die selektierten Elemente horizontal mittig aus."
            superToolTip45.Items.Add(toolTipTitleItem45)
            superToolTip45.Items.Add(toolTipItem45)
            superToolTip45.MaxWidth = 210
            CommandBarItem44.SuperTip = superToolTip45
            '
            'CommandBarItem45
            '
            CommandBarItem45.Caption = "Nach unten ausrichten"
            CommandBarItem45.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.AlignBottom
            CommandBarItem45.Enabled = False
            CommandBarItem45.Id = 51
            CommandBarItem45.Name = "CommandBarItem45"
            superToolTip46.FixedTooltipWidth = True
            toolTipTitleItem46.Text = "Nach unten ausrichten"
            toolTipItem46.LeftIndent = 6
            toolTipItem46.Text = "Richtet die selektieren Elemente unten aus."
            superToolTip46.Items.Add(toolTipTitleItem46)
            superToolTip46.Items.Add(toolTipItem46)
            superToolTip46.MaxWidth = 210
            CommandBarItem45.SuperTip = superToolTip46
            '
            'CommandBarItem46
            '
            CommandBarItem46.Caption = "Gleiche Breite"
            CommandBarItem46.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SizeToControlWidth
            CommandBarItem46.Enabled = False
            CommandBarItem46.Id = 52
            CommandBarItem46.Name = "CommandBarItem46"
            superToolTip47.FixedTooltipWidth = True
            toolTipTitleItem47.Text = "Gleiche Breite"
            toolTipItem47.LeftIndent = 6
            toolTipItem47.Text = "Macht die selektierten Elemente gleich breit."
            superToolTip47.Items.Add(toolTipTitleItem47)
            superToolTip47.Items.Add(toolTipItem47)
            superToolTip47.MaxWidth = 210
            CommandBarItem46.SuperTip = superToolTip47
            '
            'CommandBarItem47
            '
            CommandBarItem47.Caption = "Auf Raster skalieren"
            CommandBarItem47.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SizeToGrid
            CommandBarItem47.Enabled = False
            CommandBarItem47.Id = 53
            CommandBarItem47.Name = "CommandBarItem47"
            superToolTip48.FixedTooltipWidth = True
            toolTipTitleItem48.Text = "Auf Raster skalieren"
            toolTipItem48.LeftIndent = 6
            toolTipItem48.Text = "Ändert die Größe auf Rastergrenzen"
            superToolTip48.Items.Add(toolTipTitleItem48)
            superToolTip48.Items.Add(toolTipItem48)
            superToolTip48.MaxWidth = 210
            CommandBarItem47.SuperTip = superToolTip48
            '
            'CommandBarItem48
            '
            CommandBarItem48.Caption = "Gleiche Höhe"
            CommandBarItem48.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SizeToControlHeight
            CommandBarItem48.Enabled = False
            CommandBarItem48.Id = 54
            CommandBarItem48.Name = "CommandBarItem48"
            superToolTip49.FixedTooltipWidth = True
            toolTipTitleItem49.Text = "Gleiche Höhe"
            toolTipItem49.LeftIndent = 6
            toolTipItem49.Text = "Macht die selektierten Elemente gleich hoch."
            superToolTip49.Items.Add(toolTipTitleItem49)
            superToolTip49.Items.Add(toolTipItem49)
            superToolTip49.MaxWidth = 210
            CommandBarItem48.SuperTip = superToolTip49
            '
            'CommandBarItem49
            '
            CommandBarItem49.Caption = "Gleiche Größe"
            CommandBarItem49.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SizeToControl
            CommandBarItem49.Enabled = False
            CommandBarItem49.Id = 55
            CommandBarItem49.Name = "CommandBarItem49"
            superToolTip50.FixedTooltipWidth = True
            toolTipTitleItem50.Text = "Gleiche Größe"
            toolTipItem50.LeftIndent = 6
            toolTipItem50.Text = "Macht die selektierten Elemente gleich groß."
            superToolTip50.Items.Add(toolTipTitleItem50)
            superToolTip50.Items.Add(toolTipItem50)
            superToolTip50.MaxWidth = 210
            CommandBarItem49.SuperTip = superToolTip50
            '
            'CommandBarItem50
            '
            CommandBarItem50.Caption = "Gleichmäßiger horizontaler Abstand"
            CommandBarItem50.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HorizSpaceMakeEqual
            CommandBarItem50.Enabled = False
            CommandBarItem50.Id = 56
            CommandBarItem50.Name = "CommandBarItem50"
            superToolTip51.FixedTooltipWidth = True
            toolTipTitleItem51.Text = "Gleichmäßiger horizontaler Abstand"
            toolTipItem51.LeftIndent = 6
            toolTipItem51.Text = "Macht den horizontalen Abstand zwischen den selektierten Elementen gleich."
            superToolTip51.Items.Add(toolTipTitleItem51)
            superToolTip51.Items.Add(toolTipItem51)
            superToolTip51.MaxWidth = 210
            CommandBarItem50.SuperTip = superToolTip51
            '
            'CommandBarItem51
            '
            CommandBarItem51.Caption = "Horizontalen Abstand vergrößern"
            CommandBarItem51.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HorizSpaceIncrease
            CommandBarItem51.Enabled = False
            CommandBarItem51.Id = 57
            CommandBarItem51.Name = "CommandBarItem51"
            superToolTip52.FixedTooltipWidth = True
            toolTipTitleItem52.Text = "Horizontalen Abstand vergrößern"
            toolTipItem52.LeftIndent = 6
            toolTipItem52.Text = "Vergrößert den horizontalen Abstand zwischen den selektierten Elementen."
            superToolTip52.Items.Add(toolTipTitleItem52)
            superToolTip52.Items.Add(toolTipItem52)
            superToolTip52.MaxWidth = 210
            CommandBarItem51.SuperTip = superToolTip52
            '
            'CommandBarItem52
            '
            CommandBarItem52.Caption = "Horizontalen Abstand verringern"
            CommandBarItem52.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HorizSpaceDecrease
            CommandBarItem52.Enabled = False
            CommandBarItem52.Id = 58
            CommandBarItem52.Name = "CommandBarItem52"
            superToolTip53.FixedTooltipWidth = True
            toolTipTitleItem53.Text = "Horizontalen Abstand verringern"
            toolTipItem53.LeftIndent = 6
            toolTipItem53.Text = "Verringert den horizontalen Abstand zwischen den selektierten Elementen."
            superToolTip53.Items.Add(toolTipTitleItem53)
            superToolTip53.Items.Add(toolTipItem53)
            superToolTip53.MaxWidth = 210
            CommandBarItem52.SuperTip = superToolTip53
            '
            'CommandBarItem53
            '
            CommandBarItem53.Caption = "Horizontalen Abstand entfernen"
            CommandBarItem53.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HorizSpaceConcatenate
            CommandBarItem53.Enabled = False
            CommandBarItem53.Id = 59
            CommandBarItem53.Name = "CommandBarItem53"
            superToolTip54.FixedTooltipWidth = True
            toolTipTitleItem54.Text = "Horizontalen Abstand entfernen"
            toolTipItem54.LeftIndent = 6
            toolTipItem54.Text = "Entfernt den horizontalen Abstand zwischen den selektierten Elementen."
            superToolTip54.Items.Add(toolTipTitleItem54)
            superToolTip54.Items.Add(toolTipItem54)
            superToolTip54.MaxWidth = 210
            CommandBarItem53.SuperTip = superToolTip54
            '
            'CommandBarItem54
            '
            CommandBarItem54.Caption = "Gleichmäßiger vertikaler Abstand"
            CommandBarItem54.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.VertSpaceMakeEqual
            CommandBarItem54.Enabled = False
            CommandBarItem54.Id = 60
            CommandBarItem54.Name = "CommandBarItem54"
            superToolTip55.FixedTooltipWidth = True
            toolTipTitleItem55.Text = "Gleichmäßiger vertikaler Abstand"
            toolTipItem55.LeftIndent = 6
            toolTipItem55.Text = "Macht den vertikalen Abstand zwischen den selektierten Elementen gleich."
            superToolTip55.Items.Add(toolTipTitleItem55)
            superToolTip55.Items.Add(toolTipItem55)
            superToolTip55.MaxWidth = 210
            CommandBarItem54.SuperTip = superToolTip55
            '
            'CommandBarItem55
            '
            CommandBarItem55.Caption = "Vertikalen Abstand vergrößern"
            CommandBarItem55.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.VertSpaceIncrease
            CommandBarItem55.Enabled = False
            CommandBarItem55.Id = 61
            CommandBarItem55.Name = "CommandBarItem55"
            superToolTip56.FixedTooltipWidth = True
            toolTipTitleItem56.Text = "Vertikalen Abstand vergrößern"
            toolTipItem56.LeftIndent = 6
            toolTipItem56.Text = "Vergrößert den vertikalen Abstand zwischen den selektierten Elementen."
            superToolTip56.Items.Add(toolTipTitleItem56)
            superToolTip56.Items.Add(toolTipItem56)
            superToolTip56.MaxWidth = 210
            CommandBarItem55.SuperTip = superToolTip56
            '
            'CommandBarItem56
            '
            CommandBarItem56.Caption = "Vertikalen Abstand verringern"
            CommandBarItem56.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.VertSpaceDecrease
            CommandBarItem56.Enabled = False
            CommandBarItem56.Id = 62
            CommandBarItem56.Name = "CommandBarItem56"
            superToolTip57.FixedTooltipWidth = True
            toolTipTitleItem57.Text = "Vertikalen Abstand verringern"
            toolTipItem57.LeftIndent = 6
            toolTipItem57.Text = "Verringert den vertikalen Abstand zwischen den selektierten Elementen."
            superToolTip57.Items.Add(toolTipTitleItem57)
            superToolTip57.Items.Add(toolTipItem57)
            superToolTip57.MaxWidth = 210
            CommandBarItem56.SuperTip = superToolTip57
            '
            'CommandBarItem57
            '
            CommandBarItem57.Caption = "Vertikalen Abstand entfernen"
            CommandBarItem57.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.VertSpaceConcatenate
            CommandBarItem57.Enabled = False
            CommandBarItem57.Id = 63
            CommandBarItem57.Name = "CommandBarItem57"
            superToolTip58.FixedTooltipWidth = True
            toolTipTitleItem58.Text = "Vertikalen Abstand entfernen"
            toolTipItem58.LeftIndent = 6
            toolTipItem58.Text = "Entfernt den vertikalen Abstand zwischen den selektierten Elementen."
            superToolTip58.Items.Add(toolTipTitleItem58)
            superToolTip58.Items.Add(toolTipItem58)
            superToolTip58.MaxWidth = 210
            CommandBarItem57.SuperTip = superToolTip58
            '
            'CommandBarItem58
            '
            CommandBarItem58.Caption = "Horizontal zentrieren"
            CommandBarItem58.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.CenterHorizontally
            CommandBarItem58.Enabled = False
            CommandBarItem58.Id = 64
            CommandBarItem58.Name = "CommandBarItem58"
            superToolTip59.FixedTooltipWidth = True
            toolTipTitleItem59.Text = "Horizontal zentrieren"
            toolTipItem59.LeftIndent = 6
            toolTipItem59.Text = "Zentriert die selektierten Elemente horizontal."
            superToolTip59.Items.Add(toolTipTitleItem59)
            superToolTip59.Items.Add(toolTipItem59)
            superToolTip59.MaxWidth = 210
            CommandBarItem58.SuperTip = superToolTip59
            '
            'CommandBarItem59
            '
            CommandBarItem59.Caption = "Vertikal zentrieren"
            CommandBarItem59.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.CenterVertically
            CommandBarItem59.Enabled = False
            CommandBarItem59.Id = 65
            CommandBarItem59.Name = "CommandBarItem59"
            superToolTip60.FixedTooltipWidth = True
            toolTipTitleItem60.Text = "Vertikal zentrieren"
            toolTipItem60.LeftIndent = 6
            toolTipItem60.Text = "Zentriert die selektierten Elemente vertikal."
            superToolTip60.Items.Add(toolTipTitleItem60)
            superToolTip60.Items.Add(toolTipItem60)
            superToolTip60.MaxWidth = 210
            CommandBarItem59.SuperTip = superToolTip60
            '
            'CommandBarItem60
            '
            CommandBarItem60.Caption = "In den Vordergrund"
            CommandBarItem60.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.BringToFront
            CommandBarItem60.Enabled = False
            CommandBarItem60.Id = 66
            CommandBarItem60.Name = "CommandBarItem60"
            superToolTip61.FixedTooltipWidth = True
            toolTipTitleItem61.Text = "In den Vordergrund"
            toolTipItem61.LeftIndent = 6
            toolTipItem61.Text = "Verschiebt die selektierten Elemente in den Hintergrund."
            superToolTip61.Items.Add(toolTipTitleItem61)
            superToolTip61.Items.Add(toolTipItem61)
            superToolTip61.MaxWidth = 210
            CommandBarItem60.SuperTip = superToolTip61
            '
            'CommandBarItem61
            '
            CommandBarItem61.Caption = "In den Hintergrund"
            CommandBarItem61.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SendToBack
            CommandBarItem61.Enabled = False
            CommandBarItem61.Id = 67
            CommandBarItem61.Name = "CommandBarItem61"
            superToolTip62.FixedTooltipWidth = True
            toolTipTitleItem62.Text = "In den Hintergrund"
            toolTipItem62.LeftIndent = 6
            toolTipItem62.Text = "Bringt die selektierten Elemente in den Hintergrund."
            superToolTip62.Items.Add(toolTipTitleItem62)
            superToolTip62.Items.Add(toolTipItem62)
            superToolTip62.MaxWidth = 210
            CommandBarItem61.SuperTip = superToolTip62
            '
            'CommandBarCheckItem1
            '
            CommandBarCheckItem1.Caption = "Am Raster ausrichten"
            CommandBarCheckItem1.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
            CommandBarCheckItem1.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ToggleSnapToGrid
            CommandBarCheckItem1.Enabled = False
            CommandBarCheckItem1.Id = 68
            CommandBarCheckItem1.Name = "CommandBarCheckItem1"
            superToolTip63.FixedTooltipWidth = True
            toolTipTitleItem63.Text = "Am Raster ausrichten"
            toolTipItem63.LeftIndent = 6
            toolTipItem63.Text = "Ermöglichen das Raster einrasten."
            superToolTip63.Items.Add(toolTipTitleItem63)
            superToolTip63.Items.Add(toolTipItem63)
            superToolTip63.MaxWidth = 210
            CommandBarCheckItem1.SuperTip = superToolTip63
            '
            'CommandBarCheckItem2
            '
            CommandBarCheckItem2.Caption = "Snap Lines"
            CommandBarCheckItem2.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.BeforeText
            CommandBarCheckItem2.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ToggleSnapLines
            CommandBarCheckItem2.Enabled = False
            CommandBarCheckItem2.Id = 69
            CommandBarCheckItem2.Name = "CommandBarCheckItem2"
            superToolTip64.FixedTooltipWidth = True
            toolTipTitleItem64.Text = "Snap Lines"
            toolTipItem64.LeftIndent = 6
            toolTipItem64.Text = "Enable snapping to snap lines."
            superToolTip64.Items.Add(toolTipTitleItem64)
            superToolTip64.Items.Add(toolTipItem64)
            superToolTip64.MaxWidth = 210
            CommandBarCheckItem2.SuperTip = superToolTip64
            '
            'CommandBarItem62
            '
            CommandBarItem62.Caption = "Fit Bounds to Container"
            CommandBarItem62.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SizeSnapToControl
            CommandBarItem62.Enabled = False
            CommandBarItem62.Id = 70
            CommandBarItem62.Name = "CommandBarItem62"
            superToolTip65.FixedTooltipWidth = True
            toolTipTitleItem65.Text = "Fit Bounds To Container"
            toolTipItem65.LeftIndent = 6
            toolTipItem65.Text = "Adjust the control size to occupy all the available container space."
            superToolTip65.Items.Add(toolTipTitleItem65)
            superToolTip65.Items.Add(toolTipItem65)
            superToolTip65.MaxWidth = 210
            CommandBarItem62.SuperTip = superToolTip65
            '
            'CommandBarItem63
            '
            CommandBarItem63.ActAsDropDown = True
            CommandBarItem63.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandBarItem63.Caption = "Größe"
            CommandBarItem63.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.PaperKind
            CommandBarItem63.Enabled = False
            CommandBarItem63.Id = 71
            CommandBarItem63.Name = "CommandBarItem63"
            superToolTip66.FixedTooltipWidth = True
            toolTipTitleItem66.Text = "Wählen Sie die Seitengröße"
            toolTipItem66.LeftIndent = 6
            toolTipItem66.Text = "Wählen Sie eine häufig verwendete Papierformat für einen Bericht oder mehr Papier" & _
                "formate definieren Ihre eigene Größe."
            superToolTip66.Items.Add(toolTipTitleItem66)
            superToolTip66.Items.Add(toolTipItem66)
            superToolTip66.MaxWidth = 210
            CommandBarItem63.SuperTip = superToolTip66
            '
            'CommandBarItem64
            '
            CommandBarItem64.ActAsDropDown = True
            CommandBarItem64.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandBarItem64.Caption = "Ausrichtung"
            CommandBarItem64.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.PageOrientation
            CommandBarItem64.Enabled = False
            CommandBarItem64.Id = 72
            CommandBarItem64.Name = "CommandBarItem64"
            superToolTip67.FixedTooltipWidth = True
            toolTipTitleItem67.Text = "Ändern der Seitenausrichtung"
            toolTipItem67.LeftIndent = 6
            toolTipItem67.Text = "Wechsel zwischen hoch- und Querformat Seitenlayouts."
            superToolTip67.Items.Add(toolTipTitleItem67)
            superToolTip67.Items.Add(toolTipItem67)
            superToolTip67.MaxWidth = 210
            CommandBarItem64.SuperTip = superToolTip67
            '
            'CommandBarItem65
            '
            CommandBarItem65.ActAsDropDown = True
            CommandBarItem65.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandBarItem65.Caption = "Ränder"
            CommandBarItem65.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Margins
            CommandBarItem65.Enabled = False
            CommandBarItem65.Id = 73
            CommandBarItem65.Name = "CommandBarItem65"
            superToolTip68.FixedTooltipWidth = True
            toolTipTitleItem68.Text = "Ränder anpassen"
            toolTipItem68.LeftIndent = 6
            toolTipItem68.Text = "Set-Marge Größen für einen Bericht. Wählen Sie aus mehreren gängigen Formaten oder" & _
                " klicken Sie auf benutzerdefinierte Seitenränder legen Sie Ihr eigenes Format."
            superToolTip68.Items.Add(toolTipTitleItem68)
            superToolTip68.Items.Add(toolTipItem68)
            superToolTip68.MaxWidth = 210
            CommandBarItem65.SuperTip = superToolTip68
            '
            'CommandColorBarItem4
            '
            CommandColorBarItem4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandColorBarItem4.Caption = "Seitenfarbe"
            CommandColorBarItem4.CloseSubMenuOnClick = False
            CommandColorBarItem4.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.SelectReportPageColor
            CommandColorBarItem4.Enabled = False
            CommandColorBarItem4.Id = 74
            CommandColorBarItem4.Name = "CommandColorBarItem4"
            superToolTip69.FixedTooltipWidth = True
            toolTipTitleItem69.Text = "Choose Page Color"
            toolTipItem69.LeftIndent = 6
            toolTipItem69.Text = "Wählen Sie die Hintergrundfarbe für Berichtsseiten."
            superToolTip69.Items.Add(toolTipTitleItem69)
            superToolTip69.Items.Add(toolTipItem69)
            superToolTip69.MaxWidth = 210
            CommandColorBarItem4.SuperTip = superToolTip69
            '
            'CommandBarItem66
            '
            CommandBarItem66.Caption = "Wasserzeichen"
            CommandBarItem66.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Watermark
            CommandBarItem66.Enabled = False
            CommandBarItem66.Id = 75
            CommandBarItem66.Name = "CommandBarItem66"
            superToolTip70.FixedTooltipWidth = True
            toolTipTitleItem70.Text = "Wasserzeichen hinzufügen"
            toolTipItem70.LeftIndent = 6
            toolTipItem70.Text = "Insert ghost text or image behind the page content to indicate that a report requ" & _
                "ires special treatment. Use the View tab to display a watermark at design time a" & _
                "nd use it as a template for a report."
            superToolTip70.Items.Add(toolTipTitleItem70)
            superToolTip70.Items.Add(toolTipItem70)
            superToolTip70.MaxWidth = 210
            CommandBarItem66.SuperTip = superToolTip70
            '
            'CommandBarItem67
            '
            CommandBarItem67.Caption = "Drucken von Warnungen"
            CommandBarItem67.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ToggleShowPrintingWarnings
            CommandBarItem67.Enabled = False
            CommandBarItem67.Id = 76
            CommandBarItem67.Name = "CommandBarItem67"
            superToolTip71.FixedTooltipWidth = True
            toolTipTitleItem71.Text = "Anzeigen, Drucken von Warnungen"
            toolTipItem71.LeftIndent = 6
            toolTipItem71.Text = "Markieren Sie Report-Steuerelemente, die zum rechten Seitenrand um Extraseiten zu " & _
                "warnen, beim Drucken des Dokuments überrannt."
            superToolTip71.Items.Add(toolTipTitleItem71)
            superToolTip71.Items.Add(toolTipItem71)
            superToolTip71.MaxWidth = 210
            CommandBarItem67.SuperTip = superToolTip71
            '
            'CommandBarItem68
            '
            CommandBarItem68.Caption = "Export Warnings"
            CommandBarItem68.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ToggleShowExportWarnings
            CommandBarItem68.Enabled = False
            CommandBarItem68.Id = 77
            CommandBarItem68.Name = "CommandBarItem68"
            superToolTip72.FixedTooltipWidth = True
            toolTipTitleItem72.Text = "Export-Warnungen anzeigen"
            toolTipItem72.LeftIndent = 6
            toolTipItem72.Text = "Markieren Sie sich überschneidenden Berichtsteuerelemente um Sie zu warnen, über " & _
                "die Möglichkeit, das Layout des Dokuments zu korrumpieren, wenn das Dokument in " & _
                "bestimmten Formaten exportieren."
            superToolTip72.Items.Add(toolTipTitleItem72)
            superToolTip72.Items.Add(toolTipItem72)
            superToolTip72.MaxWidth = 210
            CommandBarItem68.SuperTip = superToolTip72
            '
            'CommandBarItem69
            '
            CommandBarItem69.Caption = "Wasserzeichen"
            CommandBarItem69.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ToggleWatermark
            CommandBarItem69.Enabled = False
            CommandBarItem69.Id = 78
            CommandBarItem69.Name = "CommandBarItem69"
            CommandBarItem69.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
            superToolTip73.FixedTooltipWidth = True
            toolTipTitleItem73.Text = "Wasserzeichen anzeigen"
            toolTipItem73.LeftIndent = 6
            toolTipItem73.Text = "Anzeige des Dokuments Wasserzeichen auf der Entwurfsoberfläche für bessere Design" & _
                "-Erfahrung. Geben Sie die Wasserzeichen-Einstellungen in die Registerkarte ""Seit" & _
                "e"""
            superToolTip73.Items.Add(toolTipTitleItem73)
            superToolTip73.Items.Add(toolTipItem73)
            superToolTip73.MaxWidth = 210
            CommandBarItem69.SuperTip = superToolTip73
            '
            'CommandBarItem70
            '
            CommandBarItem70.Caption = "Gitterlinien"
            CommandBarItem70.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ToggleGridLines
            CommandBarItem70.Enabled = False
            CommandBarItem70.Id = 79
            CommandBarItem70.Name = "CommandBarItem70"
            CommandBarItem70.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
            superToolTip74.FixedTooltipWidth = True
            toolTipTitleItem74.Text = "Rasterlinien anzeigen"
            toolTipItem74.LeftIndent = 6
            toolTipItem74.Text = "Show gridlines on the report surface for perfect control placement."
            superToolTip74.Items.Add(toolTipTitleItem74)
            superToolTip74.Items.Add(toolTipItem74)
            superToolTip74.MaxWidth = 210
            CommandBarItem70.SuperTip = superToolTip74
            '
            'CommandBarItem71
            '
            CommandBarItem71.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
            CommandBarItem71.Caption = "Zoom"
            CommandBarItem71.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.Zoom
            CommandBarItem71.Enabled = False
            CommandBarItem71.Id = 80
            CommandBarItem71.Name = "CommandBarItem71"
            superToolTip75.FixedTooltipWidth = True
            toolTipTitleItem75.Text = "Zoom"
            toolTipItem75.LeftIndent = 6
            toolTipItem75.Text = "Ändern der Zoomstufe für dieses Dokument."
            superToolTip75.Items.Add(toolTipTitleItem75)
            superToolTip75.Items.Add(toolTipItem75)
            superToolTip75.MaxWidth = 210
            CommandBarItem71.SuperTip = superToolTip75
            '
            'CommandBarItem72
            '
            CommandBarItem72.Caption = "Vergrößern"
            CommandBarItem72.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ZoomIn
            CommandBarItem72.Enabled = False
            CommandBarItem72.Id = 81
            CommandBarItem72.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Add Or System.Windows.Forms.Keys.Control), System.Windows.Forms.Keys))
            CommandBarItem72.Name = "CommandBarItem72"
            superToolTip76.FixedTooltipWidth = True
            toolTipTitleItem76.Text = "Vergrößern (Strg+Add)"
            toolTipItem76.LeftIndent = 6
            toolTipItem76.Text = "Vergrößert die Anzeige um besser lesen und positionieren zu können."
            superToolTip76.Items.Add(toolTipTitleItem76)
            superToolTip76.Items.Add(toolTipItem76)
            superToolTip76.MaxWidth = 210
            CommandBarItem72.SuperTip = superToolTip76
            '
            'CommandBarItem73
            '
            CommandBarItem73.Caption = "Verkleinern"
            CommandBarItem73.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ZoomOut
            CommandBarItem73.Enabled = False
            CommandBarItem73.Id = 82
            CommandBarItem73.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Subtract Or System.Windows.Forms.Keys.Control), System.Windows.Forms.Keys))
            CommandBarItem73.Name = "CommandBarItem73"
            superToolTip77.FixedTooltipWidth = True
            toolTipTitleItem77.Text = "Verkleinern (Strg+Subtract)"
            toolTipItem77.LeftIndent = 6
            toolTipItem77.Text = "Verkleinern der Anzeige um einen besseren Überblick über das gesamte Dokument zu b" & _
                "ekommen."
            superToolTip77.Items.Add(toolTipTitleItem77)
            superToolTip77.Items.Add(toolTipItem77)
            superToolTip77.MaxWidth = 210
            CommandBarItem73.SuperTip = superToolTip77
            '
            'CommandBarItem74
            '
            CommandBarItem74.Caption = "Validieren"
            CommandBarItem74.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ValidateBindings
            CommandBarItem74.Enabled = False
            CommandBarItem74.Id = 83
            CommandBarItem74.Name = "CommandBarItem74"
            superToolTip78.FixedTooltipWidth = True
            toolTipTitleItem78.Text = "Skripte zu validieren"
            toolTipItem78.LeftIndent = 6
            toolTipItem78.Text = "Check ob Bericht Skripts Fehler enthalten. Wenn Fehler gefunden werden, werden sie" & _
                " im Bedienfeld ""Skripts Fehler"" aufgeführt."
            superToolTip78.Items.Add(toolTipTitleItem78)
            superToolTip78.Items.Add(toolTipItem78)
            superToolTip78.MaxWidth = 210
            CommandBarItem74.SuperTip = superToolTip78
            '
            'CommandGalleryBarItem1
            '
            CommandGalleryBarItem1.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.ArrangeBands
            CommandGalleryBarItem1.Enabled = False
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Disabled.Options.UseTextOptions = True
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Disabled.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Disabled.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Hovered.Options.UseTextOptions = True
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Hovered.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Hovered.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseTextOptions = True
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Normal.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Pressed.Options.UseTextOptions = True
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Pressed.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            CommandGalleryBarItem1.Gallery.Appearance.ItemCaptionAppearance.Pressed.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        End Sub

    End Class

End Namespace
