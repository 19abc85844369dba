' Stand-in for the winspool.drv functions OpenPrinter, ClosePrinter and GetPrinter (level 2,
' PRINTER_INFO_2) that frmPDF/frmPDFWB declare; winspool.drv does not exist under Mono. Compiled
' into the reader as source; the forms' own "Declare ... Lib "winspool.drv"" lines have to go so that
' their calls reach this module. The printer is looked up in CUPS through libcups (what Mono's
' WinForms printing itself uses): the driver name is the queue's make and model, so the check on
' "PDF"/"ADOBE" driver names keeps working.
Imports System.Runtime.InteropServices

Module modWinspool

    ''' <summary>Same fields, types and order as PRINTER_INFO_2 in frmPDF.Zusatzdokumente.vb / frmPDFWB.Begriffe.vb.</summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Private Structure DRUCKER_INFO_2
        Dim pServerName As String
        Dim pPrinterName As String
        Dim pShareName As String
        Dim pPortName As String
        Dim pDriverName As String
        Dim pComment As String
        Dim pLocation As String
        Dim pDevMode As Integer
        Dim pSepFile As String
        Dim pPrintProcessor As String
        Dim pDatatype As String
        Dim pParameters As String
        Dim pSecurityDescriptor As Integer
        Dim Attributes As Integer
        Dim Priority As Integer
        Dim DefaultPriority As Integer
        Dim StartTime As Integer
        Dim UntilTime As Integer
        Dim Status As Integer
        Dim cJobs As Integer
        Dim AveragePPM As Integer
    End Structure

    ''' <summary>cups_dest_t of libcups.</summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure cups_dest_t
        Dim name As IntPtr
        Dim instance As IntPtr
        Dim is_default As Integer
        Dim num_options As Integer
        Dim options As IntPtr
    End Structure

    Private Declare Ansi Function cupsGetNamedDest Lib "libcups.so.2" (ByVal http As IntPtr, ByVal name As String, ByVal instance As IntPtr) As IntPtr
    Private Declare Ansi Function cupsGetOption Lib "libcups.so.2" (ByVal name As String, ByVal num_options As Integer, ByVal options As IntPtr) As IntPtr
    Private Declare Sub cupsFreeDests Lib "libcups.so.2" (ByVal num_dests As Integer, ByVal dests As IntPtr)

    Private Class Drucker
        Public strName As String
        Public ptrPuffer As IntPtr = IntPtr.Zero
    End Class

    Private dicDrucker As New Dictionary(Of IntPtr, Drucker)
    Private lngLetzterHandle As Long = 0

    ''' <summary>Opens the named CUPS printer; False when CUPS does not know it.</summary>
    Public Function OpenPrinter(ByVal pPrinterName As String, ByRef hPrinter As IntPtr, ByVal pDefault As IntPtr) As Boolean
        hPrinter = IntPtr.Zero
        Dim ptrZiel As IntPtr = IntPtr.Zero
        Try
            ptrZiel = cupsGetNamedDest(IntPtr.Zero, pPrinterName, IntPtr.Zero)
        Catch ex As DllNotFoundException
        End Try
        If ptrZiel = IntPtr.Zero Then Return False
        cupsFreeDests(1, ptrZiel)
        SyncLock dicDrucker
            lngLetzterHandle += 1
            hPrinter = New IntPtr(lngLetzterHandle)
            dicDrucker(hPrinter) = New Drucker With {.strName = pPrinterName}
        End SyncLock
        Return True
    End Function

    ''' <summary>Releases the handle and the strings that GetPrinter wrote into the caller's buffer.</summary>
    Public Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
        SyncLock dicDrucker
            Dim objDrucker As Drucker = Nothing
            If Not dicDrucker.TryGetValue(hPrinter, objDrucker) Then Return False
            If objDrucker.ptrPuffer <> IntPtr.Zero Then Marshal.DestroyStructure(objDrucker.ptrPuffer, GetType(DRUCKER_INFO_2))
            dicDrucker.Remove(hPrinter)
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' Level 2 only. Like the Win32 call: with a buffer that is too small it returns False and puts
    ''' the size needed into pcbNeeded; otherwise it fills the buffer with a PRINTER_INFO_2.
    ''' </summary>
    Public Function GetPrinter(ByVal hPrinter As IntPtr, ByVal dwLevel As Integer, ByVal pPrinter As IntPtr, ByVal cbBuf As Integer, ByRef pcbNeeded As Integer) As Boolean
        Dim objDrucker As Drucker = Nothing
        SyncLock dicDrucker
            If Not dicDrucker.TryGetValue(hPrinter, objDrucker) Then Return False
        End SyncLock
        If dwLevel <> 2 Then Return False
        pcbNeeded = Marshal.SizeOf(GetType(DRUCKER_INFO_2))
        If pPrinter = IntPtr.Zero Or cbBuf < pcbNeeded Then Return False

        Dim objInfo As New DRUCKER_INFO_2
        objInfo.pPrinterName = objDrucker.strName
        Dim ptrZiel As IntPtr = cupsGetNamedDest(IntPtr.Zero, objDrucker.strName, IntPtr.Zero)
        If ptrZiel <> IntPtr.Zero Then
            Dim objZiel As cups_dest_t = CType(Marshal.PtrToStructure(ptrZiel, GetType(cups_dest_t)), cups_dest_t)
            objInfo.pDriverName = CupsOption("printer-make-and-model", objZiel)
            objInfo.pPortName = CupsOption("device-uri", objZiel)
            objInfo.pComment = CupsOption("printer-info", objZiel)
            objInfo.pLocation = CupsOption("printer-location", objZiel)
            cupsFreeDests(1, ptrZiel)
        End If
        If objInfo.pDriverName = "" Then objInfo.pDriverName = objDrucker.strName
        Marshal.StructureToPtr(objInfo, pPrinter, False)
        objDrucker.ptrPuffer = pPrinter
        Return True
    End Function

    Private Function CupsOption(ByVal strName As String, ByVal objZiel As cups_dest_t) As String
        Dim ptrWert As IntPtr = cupsGetOption(strName, objZiel.num_options, objZiel.options)
        If ptrWert = IntPtr.Zero Then Return ""
        Return Marshal.PtrToStringAnsi(ptrWert)
    End Function

End Module
