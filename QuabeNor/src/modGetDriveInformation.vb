' Classifies logical drives through the WMI Win32_LogicalDisk class and uses that classification
' to show each drive's type or to list removable and optical drives. GetDriveType is the only
' routine that queries WMI; the other drive routines loop over Environment.GetLogicalDrives and
' call it. CheckWriteAble separately probes a folder by creating and deleting a test file.
Imports System.Management
Imports System.IO

Module modGetDriveInformation

    ''' <summary>
    ''' Numbered 0 to 6 in order, matching the numeric DriveType values WMI reports, so Enum.Parse
    ''' can map the returned number directly.
    ''' </summary>
    Enum DriveType
        Unknown = 0
        NoRootDirectory
        RemoveableDisk
        LocalDisk
        NetworkDrive
        CompactDisk
        RamDisk
    End Enum

    Public Function GetDriveType(ByVal strDrive As String) As DriveType
        ' Only the first two characters are kept, so a root such as C:\ becomes the key C: in the
        ' WMI object path.
        strDrive = "Win32_LogicalDisk='" & strDrive.Substring(0, 2) & "'"
        Dim Drive As New ManagementObject(strDrive)
        Return DirectCast(DirectCast([Enum].Parse(GetType(DriveType), _
        Drive("DriveType").ToString), System.Enum), DriveType)
    End Function

    ''' <summary>
    ''' Zum Testen für alle Laufwerke
    ''' </summary>
    Public Sub MakeGetDrives()
        Dim strDrives() As String
        strDrives = Environment.GetLogicalDrives()
        For Each strDrive As String In strDrives
            MessageBox.Show("Drive: " & strDrive & vbCrLf & _
            "Type: " & DirectCast(GetDriveType(strDrive), System.Enum).ToString)
        Next
    End Sub

    ''' <summary>
    ''' Laufwerke Wechselmedien ermitteln
    ''' </summary>
    Public Sub GetCDROMS(ByRef dtCDROMS As DataTable)
        Dim strDrives() As String
        Dim aktRow As DataRow
        strDrives = Environment.GetLogicalDrives()
        ' The caller's table must not already have a Drive column, because adding it a second time
        ' throws.
        dtCDROMS.Columns.Add("Drive", Type.GetType("System.String"))
        For Each strDrive As String In strDrives
            If DirectCast(GetDriveType(strDrive), System.Enum).ToString = "CompactDisk" Or _
            DirectCast(GetDriveType(strDrive), System.Enum).ToString = "RemoveableDisk" Then
                aktRow = dtCDROMS.NewRow
                aktRow.BeginEdit()
                aktRow.Item("Drive") = strDrive
                aktRow.EndEdit()
                dtCDROMS.Rows.Add(aktRow)
            End If
        Next
    End Sub

    Public Function CheckWriteAble(ByVal strAktPfad As String, _
                                   Optional ByVal strZusatz As String = "") As Boolean
        CheckWriteAble = False
        Try
            Dim strPath As String
            Dim writer As StreamWriter

            ' An existing file with the same test name is deleted first, and any failure while
            ' creating, writing or deleting makes the result False.
            strPath = strAktPfad & "\Test" & strZusatz & ".Log"
            'Check whether File already Exist?
            If File.Exists(strPath) = True Then
                File.Delete(strPath)
            End If
            writer = File.CreateText(strPath)
            writer.Write("xyz")
            writer.Close()
            Application.DoEvents()
            File.Delete(strPath)
            CheckWriteAble = True
        Catch ex As Exception
            CheckWriteAble = False
        End Try
    End Function

End Module
