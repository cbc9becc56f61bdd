Imports System.IO

Partial Public MustInherit Class Key

    ''' <summary>
    ''' Writes the member variables to the stream, in the layout ReadProperties reads: byte 0
    ''' version; byte 1 key type and server type as half bytes; bytes 2-5 serial number; bytes
    ''' 6-7 license count; byte 8 OEM type. Derived writes continue after byte 8.
    ''' </summary>
    Protected Overridable Sub WriteProperties(ByRef stream As Stream)
        Dim wrt As New BinaryWriter(stream)
        wrt.Write(Me.KeyVersion)
        wrt.Write(ByteUtilities.GetByteFromHalfBytes(CByte(_keyType), CByte(_serverType)))
        wrt.Write(Me.SerialNumber)
        wrt.Write(Me.NumberOfLicenses)
        wrt.Write(CByte(_OEMManufacturerType))
        wrt.Flush()
    End Sub

End Class
