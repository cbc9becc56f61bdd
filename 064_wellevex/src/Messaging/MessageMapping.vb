' Defines a pair of an integer tag and a System.Type, with an add extension that appends such a
' pair to a list.
Namespace Messaging.Mappings

    Public Class MessageMapping

        Sub New(Tag As Integer, Type As System.Type)
            Me.Tag = Tag
            Me.Type = Type
        End Sub

        ''' <summary>
        ''' Leaves Tag at 0 and Type at Nothing until the properties are set, as the add extension's
        ''' object initializer does.
        ''' </summary>
        Sub New()
        End Sub

        Public Property Type As System.Type
        Public Property Tag As Integer
    End Class

    Public Module Extensions

        <System.Runtime.CompilerServices.Extension>
        Sub add(x As List(Of MessageMapping), Tag As Integer, Type As System.Type)
            x.Add(New MessageMapping With {.Type = Type, .Tag = Tag})
        End Sub

    End Module

End Namespace
