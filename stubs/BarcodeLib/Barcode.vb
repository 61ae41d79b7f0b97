' Stand-in for the BarcodeLib barcode library, written from the program's one call
' (Barcode.DoEncode(TYPE.CODE39, text) in the label print). The encoding is done by ZXing.Net.
Imports System.Drawing

Namespace BarcodeLib

    Public Enum TYPE
        CODE39
    End Enum

    Public Class Barcode

        Public Shared Function DoEncode(ByVal iType As TYPE, ByVal Data As String) As Image
            Dim writer As New ZXing.BarcodeWriter()
            writer.Format = ZXing.BarcodeFormat.CODE_39
            writer.Options = New ZXing.Common.EncodingOptions With {.Width = 300, .Height = 150, .Margin = 10, .PureBarcode = True}
            Return writer.Write(Data)
        End Function

    End Class

End Namespace
