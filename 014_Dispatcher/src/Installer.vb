Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Configuration.Install


''' <summary>
''' RunInstaller(True) lets installation tools such as InstallUtil find and run this installer
''' for the service assembly.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class Installer
   Inherits System.Configuration.Install.Installer

 Public Sub New()
     MyBase.New()

         'This call is required by the Component Designer.
         InitializeComponent()

         'Add initialization code after the call to InitializeComponent

     End Sub

 'Installer overrides dispose to clean up the component list.
 <System.Diagnostics.DebuggerNonUserCode()> _
 Protected Overrides Sub Dispose(ByVal disposing As Boolean)
     Try
         If disposing AndAlso components IsNot Nothing Then
             components.Dispose()
         End If
     Finally
         ' Finally ensures base disposal runs even if disposing the components throws.
         MyBase.Dispose(disposing)
     End Try
 End Sub

 'Required by the Component Designer
 Private components As System.ComponentModel.IContainer

 'NOTE: The following procedure is required by the Component Designer
 'It can be modified using the Component Designer.  
 'Do not modify it using the code editor.
 <System.Diagnostics.DebuggerStepThrough()> _
 Private Sub InitializeComponent()
     components = New System.ComponentModel.Container
 End Sub

 End Class
