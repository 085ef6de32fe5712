Option Strict Off
Option Explicit On

''' <summary>
''' The print preview of the small reports, which may go to a named printer.
''' </summary>
Public Class frmVSPBlank
    Inherits frmPrint

    Public Function IsPrinterInstalled(ByVal pvName As Object) As Boolean
        For Each s As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            If s = pvName & "" Then Return True
        Next
        Return False
    End Function

End Class
