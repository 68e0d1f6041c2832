''' <summary>
''' Returns a fresh byte array on each read by encoding a fixed constant string with
''' Encoding.Default.
''' </summary>
Public Class VendorCode
  Protected Const vendorCodeString As String = "<SENTINEL_VENDOR_CODE>"
  Public Shared ReadOnly Property Code() As Byte()
    Get
      Dim vendorCodeBytes = System.Text.Encoding.Default.GetBytes(vendorCodeString)
      Return vendorCodeBytes
    End Get
  End Property
End Class
