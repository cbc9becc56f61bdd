' Exposes a caption and a text value as string properties that read and write the Text of the
' embedded TextBoxLabel and NTextBox1 controls.
Imports CCAdministrationShared.SharedFunctions

Public Class LabledTextBox

    Public Property Title() As String
        Get
            Return TextBoxLabel.Text
        End Get
        Set(ByVal value As String)
            Try
                ' In Visual Basic, Nothing compares equal to String.Empty, so a null title is
                ' stored as "".
                If value = String.Empty Then
                    TextBoxLabel.Text = ""
                Else
                    TextBoxLabel.Text = value
                End If
            Catch ex As Exception
                ' Setter exceptions are logged and swallowed, so a failed assignment raises
                ' nothing to the caller.
                AdminTrace.Error(ex)
            End Try
        End Set
    End Property

    Public Property Value() As String
        Get
            Return NTextBox1.Text
        End Get
        Set(ByVal newValue As String)
            Try
                ' Same null-to-empty handling as Title.
                If newValue = String.Empty Then
                    NTextBox1.Text = ""
                Else
                    NTextBox1.Text = newValue
                End If
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Set
    End Property
End Class
