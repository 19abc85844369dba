' Reads a software version from the Version column of row 1 of vgSoftwareServer or
' vgSoftwareClient and returns it as a Double. GetServersoftware and GetClientsoftware use the
' configured strConnectionRead. The CDROM and Server variants open RENBEDOR3.fgd directly in a
' given folder through Jet OLE DB, the CDROM ones exclusively. Every function creates, opens,
' closes and disposes its own connection in the shared myConn field. Each returns 0 when the
' connection cannot be opened or the Version value is missing or empty.
Imports System.Data.OleDb

Module modSoftwareart

#Region "Declarations"

    ''' <summary>
    ''' Shared by all six functions and replaced on each call, so between calls it holds an already
    ''' disposed connection.
    ''' </summary>
    Private myConn As OleDbConnection

#End Region

    ''' <summary>
    ''' Reads the server version over the application's normal read connection.
    ''' </summary>
    Public Function GetServersoftware() As Double

        Dim douSoftvers As Double = 0

        myConn = New OleDbConnection(strConnectionRead)
        Try
            myConn.Open()
        Catch ex As Exception
            ' Leaving here returns the Double default 0, the same result as an empty Version, so
            ' callers cannot tell an unreachable database from a missing value.
            Exit Function
        End Try

        Dim strSoftvers As String = ""

        Dim myCommand As OleDbCommand
        Dim SQLstring As String

        'Searchlists
        SQLstring = "SELECT Version"
        SQLstring &= " FROM vgSoftwareServer"
        SQLstring &= " WHERE IDSoftwareServer=1"
        myCommand = New OleDbCommand(SQLstring, myConn)
        ' ExecuteScalar gives Nothing when no row has ID 1 and DBNull for a null Version;
        ' Convert.ToString turns both into "", which keeps the result at 0.
        strSoftvers = Convert.ToString(myCommand.ExecuteScalar())
        myCommand.Dispose()

        ' The text is parsed with the current culture, so a stored "3.5" reads as 3.5 only where
        ' "." is the decimal separator.
        If strSoftvers <> "" Then douSoftvers = Convert.ToDouble(strSoftvers)

        'DB wieder schließen
        myConn.Close()
        myConn.Dispose()

        Return douSoftvers

    End Function

    ''' <summary>
    ''' Follows the same steps as GetServersoftware, but reads the client version from
    ''' vgSoftwareClient.
    ''' </summary>
    Public Function GetClientsoftware() As Double

        Dim douSoftvers As Double = 0

        myConn = New OleDbConnection(strConnectionRead)
        Try
            myConn.Open()
        Catch ex As Exception
            Exit Function
        End Try

        Dim strSoftvers As String = ""

        Dim myCommand As OleDbCommand
        Dim SQLstring As String

        'Searchlists
        SQLstring = "SELECT Version"
        SQLstring &= " FROM vgSoftwareClient"
        SQLstring &= " WHERE IDSoftwareClient=1"
        myCommand = New OleDbCommand(SQLstring, myConn)
        strSoftvers = Convert.ToString(myCommand.ExecuteScalar())
        myCommand.Dispose()

        If strSoftvers <> "" Then douSoftvers = Convert.ToDouble(strSoftvers)

        'DB wieder schließen
        myConn.Close()
        myConn.Dispose()

        Return douSoftvers

    End Function

    ''' <summary>
    ''' Reads the server version from a database file in a given drive or folder instead of through
    ''' strConnectionRead.
    ''' </summary>
    Public Function GetServersoftwareCDROM(strPfad As String) As Double

        Dim douSoftvers As Double = 0

        ' strPfad is joined with "\RENBEDOR3.fgd", so pass it without a trailing backslash: "D:"
        ' gives "D:\RENBEDOR3.fgd". Share Exclusive keeps other processes from opening the file
        ' while this connection is open.
        Dim strCDROMConnection As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                        "Jet OLEDB:Database Password='DB_PASSWORD';" & _
                                        "Mode=Read|Share Exclusive;" & _
                                        "Data Source='" & strPfad & "\RENBEDOR3.fgd';"

        myConn = New OleDbConnection(strCDROMConnection)
        Try
            myConn.Open()
        Catch ex As Exception
            Exit Function
        End Try

        Dim strSoftvers As String = ""

        Dim myCommand As OleDbCommand
        Dim SQLstring As String

        'Searchlists
        SQLstring = "SELECT Version"
        SQLstring &= " FROM vgSoftwareServer"
        SQLstring &= " WHERE IDSoftwareServer=1"
        myCommand = New OleDbCommand(SQLstring, myConn)
        strSoftvers = Convert.ToString(myCommand.ExecuteScalar())
        myCommand.Dispose()

        If strSoftvers <> "" Then douSoftvers = Convert.ToDouble(strSoftvers)

        'DB wieder schließen
        myConn.Close()
        myConn.Dispose()

        Return douSoftvers

    End Function

    ''' <summary>
    ''' Client counterpart of GetServersoftwareCDROM, with the same connection string and the same
    ''' rule for strPfad.
    ''' </summary>
    Public Function GetClientsoftwareCDROM(strPfad As String) As Double

        Dim douSoftvers As Double = 0

        Dim strCDROMConnection As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                        "Jet OLEDB:Database Password='DB_PASSWORD';" & _
                                        "Mode=Read|Share Exclusive;" & _
                                        "Data Source='" & strPfad & "\RENBEDOR3.fgd';"

        myConn = New OleDbConnection(strCDROMConnection)
        Try
            myConn.Open()
        Catch ex As Exception
            Exit Function
        End Try

        Dim strSoftvers As String = ""

        Dim myCommand As OleDbCommand
        Dim SQLstring As String

        'Searchlists
        SQLstring = "SELECT Version"
        SQLstring &= " FROM vgSoftwareClient"
        SQLstring &= " WHERE IDSoftwareClient=1"
        myCommand = New OleDbCommand(SQLstring, myConn)
        strSoftvers = Convert.ToString(myCommand.ExecuteScalar())
        myCommand.Dispose()

        ' An empty or missing Version leaves douSoftvers at its starting value of 0.
        If strSoftvers <> "" Then douSoftvers = Convert.ToDouble(strSoftvers)

        'DB wieder schließen
        myConn.Close()
        myConn.Dispose()

        Return douSoftvers

    End Function

    ''' <summary>
    ''' Opens the same file as the CDROM variant but with Mode=Read alone, so no exclusive share
    ''' lock is requested and other processes are not kept from opening the file.
    ''' </summary>
    Public Function GetServersoftwareServer(strPfad As String) As Double

        Dim douSoftvers As Double = 0

        Dim strCDROMConnection As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                        "Jet OLEDB:Database Password='DB_PASSWORD';" & _
                                        "Mode=Read;" & _
                                        "Data Source='" & strPfad & "\RENBEDOR3.fgd';"

        myConn = New OleDbConnection(strCDROMConnection)
        Try
            myConn.Open()
        Catch ex As Exception
            Exit Function
        End Try

        Dim strSoftvers As String = ""

        Dim myCommand As OleDbCommand
        Dim SQLstring As String

        'Searchlists
        SQLstring = "SELECT Version"
        SQLstring &= " FROM vgSoftwareServer"
        SQLstring &= " WHERE IDSoftwareServer=1"
        myCommand = New OleDbCommand(SQLstring, myConn)
        strSoftvers = Convert.ToString(myCommand.ExecuteScalar())
        myCommand.Dispose()

        If strSoftvers <> "" Then douSoftvers = Convert.ToDouble(strSoftvers)

        'DB wieder schließen
        myConn.Close()
        myConn.Dispose()

        Return douSoftvers

    End Function

    ''' <summary>
    ''' Client counterpart of GetServersoftwareServer; here too strPfad is joined with
    ''' "\RENBEDOR3.fgd", so it needs no trailing backslash.
    ''' </summary>
    Public Function GetClientsoftwareServer(strPfad As String) As Double

        Dim douSoftvers As Double = 0

        Dim strCDROMConnection As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                        "Jet OLEDB:Database Password='DB_PASSWORD';" & _
                                        "Mode=Read;" & _
                                        "Data Source='" & strPfad & "\RENBEDOR3.fgd';"

        myConn = New OleDbConnection(strCDROMConnection)
        Try
            myConn.Open()
        Catch ex As Exception
            Exit Function
        End Try

        Dim strSoftvers As String = ""

        Dim myCommand As OleDbCommand
        Dim SQLstring As String

        'Searchlists
        SQLstring = "SELECT Version"
        SQLstring &= " FROM vgSoftwareClient"
        SQLstring &= " WHERE IDSoftwareClient=1"
        myCommand = New OleDbCommand(SQLstring, myConn)
        strSoftvers = Convert.ToString(myCommand.ExecuteScalar())
        myCommand.Dispose()

        ' As in the other functions, a version stored as 0 and an empty value both give 0.
        If strSoftvers <> "" Then douSoftvers = Convert.ToDouble(strSoftvers)

        'DB wieder schließen
        myConn.Close()
        myConn.Dispose()

        Return douSoftvers

    End Function

End Module
