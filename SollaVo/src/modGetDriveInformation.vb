' Classifies Windows drives through WMI and tests folders for write access. GetDriveType asks
' Win32_LogicalDisk for a drive's type code and maps it onto DriveType, which GetCDROMS uses to
' list optical drives; CheckWriteAble creates and deletes a probe file.
Imports System.IO
Imports System.Reflection.Assembly
Imports System.Management

Module modGetDriveInformation
#Region "Enumerations"
    ''' <summary>
    ''' Members are numbered 0 to 6 in declaration order, matching the DriveType codes
    ''' Win32_LogicalDisk reports, so the numeric WMI value parses straight into the enum.
    ''' </summary>
    Public Enum DriveType
        Unknown
        NoRootDirectory
        RemoveableDisk
        LocalDisk
        NetworkDrive
        CompactDisk
        RamDisk
    End Enum
#End Region


    Public Function GetDriveType(ByVal strDrive As String) As DriveType
        'LogicalDisk.DeviceID='C:'
        strDrive = "Win32_LogicalDisk='" & strDrive.Substring(0, 2) & "'"
        Dim objMo As New ManagementObject(strDrive)
        Return CType([Enum].Parse(GetType(DriveType), objMo("DriveType").ToString()), DriveType)
    End Function

    Sub MakeGetDrives()
        Dim arrLogicalDrives() As String = System.Environment.GetLogicalDrives()
        For Each tmp As String In arrLogicalDrives
            Dim strLaufwerk As String = tmp
        Next
    End Sub

    Sub GetCDROMS(ByRef dtCDROMS As DataTable)
        Dim arrLogicalDrives() As String = System.Environment.GetLogicalDrives()
        Dim datRow As DataRow

        ' Adds the column itself, so the table passed in must not already have a Drive column.
        dtCDROMS.Columns.Add("Drive", Type.GetType("System.String"))
        For Each tmp As String In arrLogicalDrives
            ' Each drive costs one WMI query; matching rows get the full root string, e.g. "D:\".
            If GetDriveType(tmp).ToString = "CompactDisk" Then
                datRow = dtCDROMS.NewRow
                datRow.BeginEdit()
                datRow("Drive") = tmp
                datRow.EndEdit()
                dtCDROMS.Rows.Add(datRow)
            End If

        Next
    End Sub


    Function CheckWriteAble(ByVal strAktPfad As String) As Boolean
        Dim msg As String
        Dim aktLW As System.IO.StreamWriter
        Dim aktLWDatenbank As String
        Dim Ausgabe As String

        CheckWriteAble = False

        Try
            'Prüfen, ob die Drucker-Moduledateien beschreibbar sind
            aktLWDatenbank = strAktPfad & "\Test.Log"
            ' An existing Test.Log in the folder is deleted first, so calling this removes any
            ' file of that name.
            If File.Exists(aktLWDatenbank) Then
                File.Delete(aktLWDatenbank)
            End If
            aktLW = File.CreateText(aktLWDatenbank)
            Ausgabe = "xyz"
            aktLW.Write(Ausgabe)
            aktLW.Close()
            File.Delete(aktLWDatenbank)
            ' Set only after create, write and delete have all succeeded; any exception yields
            ' False.
            CheckWriteAble = True
        Catch exc As Exception
            CheckWriteAble = False
        End Try


    End Function
End Module
