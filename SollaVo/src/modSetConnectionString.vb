' Stores six Jet 4.0 OLE DB connection strings in module-level variables. Each string points at
' one of three database files in the folder strPfad, so this sub has to run with the data folder
' before those strings are used.
Option Strict On
Option Explicit On 

Module modSetConnectionString

    Public Sub SetConnectionString(ByVal strPfad As String)

        ' strPfad is expected without a trailing backslash, because one is appended here:
        ' "C:\Daten" gives "C:\Daten\RENBEDOR2.fgd". This read string is the only one without
        ' Locking Mode=0, so it keeps Jet's default locking.
        strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
                            "Data Source='" & strPfad & "\RENBEDOR2.fgd';"
        strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
                                 "Jet OLEDB:Database Locking Mode=0;Data Source='" & strPfad & "\FSVIG.fgd';"
        strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
                                       "Jet OLEDB:Database Locking Mode=0;Data Source='" & strPfad & "\FSVIS.fgd';"
        ' The write strings differ from the read ones only for RENBEDOR2, which gains Locking
        ' Mode=0. The FSVIG and FSVIS read and write pairs are identical.
        strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
                             "Jet OLEDB:Database Locking Mode=0;Data Source='" & strPfad & "\RENBEDOR2.fgd';"
        strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
                                  "Jet OLEDB:Database Locking Mode=0;Data Source='" & strPfad & "\FSVIG.fgd';"
        strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
                                        "Jet OLEDB:Database Locking Mode=0;Data Source='" & strPfad & "\FSVIS.fgd';"


    End Sub

End Module
