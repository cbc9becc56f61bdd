''' <summary>
''' Declares the HeadedLabelControl class, with no members defined in this body.
''' </summary>
Public Class HeadedLabelControl
End Class
