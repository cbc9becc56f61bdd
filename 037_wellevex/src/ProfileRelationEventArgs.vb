' Carries an ID and an integer-keyed dictionary of administrator profile relations; the dictionary
' starts as Nothing.
Imports System.Collections.Generic
Imports VellaTo.GeneralDefinitions

Public Class ProfileRelationEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public ID As Integer
    Public Profile As Dictionary(Of Integer, Struct_AdministratorProfileRelation)
#End Region

End Class
