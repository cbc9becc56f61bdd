' Provides a gauge designer wizard page whose only content is a ConditionsEditor of Double values,
' used to edit the ranges handed to the constructor. The constructor builds the editor, docks it
' over the page and then gives it those ranges.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGauges.Win.Wizard
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports VellaTo
Imports VellaTo.Wallboard
Imports System.ComponentModel

Public Class DigitalGaugeRangesDesigner
    Inherits BaseGaugeDesignerPage


  ''' <summary>
  ''' WithEvents lets containing code handle this editor's events; the editor is the page's sole
  ''' child control.
  ''' </summary>
  Public WithEvents ConditionsEditor As ConditionsEditor(Of Double)
  Dim Gauge As DigitalGauge

  Protected Overrides Sub ApplyChanges()
    Try
 
    Catch ex As Exception

    End Try
  End Sub

  Protected Overrides ReadOnly Property IsAllowed() As Boolean
    Get
      Return True
    End Get
  End Property

  Protected Overrides ReadOnly Property IsHidden() As Boolean
    Get
      Return False
    End Get
  End Property

  Protected Overrides ReadOnly Property IsModified() As Boolean
    Get
      ' Returns True on every read, whether or not the ranges were edited.
      Return True
    End Get
  End Property

  Protected Overrides Sub LayoutChanged()
      Try
 
      Catch ex As Exception

      End Try
  End Sub

  Protected Overrides Sub OnCreate()
      Try
 
      Catch ex As Exception

      End Try
  End Sub

  Protected Overrides Sub OnDispose()
      Try
 
      Catch ex As Exception

      End Try
  End Sub

  Protected Overrides Sub OnSetDesignerControl(ByVal designer As GaugeDesignerControl)
      Try
 
      Catch ex As Exception

      End Try
  End Sub

  Public Sub New(group As Integer, index As Integer, caption As String, ByVal Ranges As Conditions(Of Double))
    MyBase.New(group, index, caption, Nothing)
    Try
      Gauge = Gauge
      ConditionsEditor = New ConditionsEditor(Of Double)
      Controls.Add(ConditionsEditor)
      ' Fill docking makes the editor take up the whole page.
      ConditionsEditor.Dock = System.Windows.Forms.DockStyle.Fill
      ' Ranges may be Nothing; the editor receives it unchanged.
      ConditionsEditor.Conditions = Ranges
    Catch ex As Exception

    End Try
  End Sub

End Class
