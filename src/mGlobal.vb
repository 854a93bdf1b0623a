''' <summary>
''' Holds shared session state and small helpers used across the program: prefix tests on item
''' names, a code-to-location mapping, lenient number parsing, per-user registry settings and CSV
''' report export. The fields are set and read by other code; writeCSV depends on tmpPath for the
''' output folder and on MyUser for the footer. Most helpers swallow errors and return a fallback
''' value instead of throwing.
''' </summary>
Module mGlobal
    Public SessionID As Integer
    ''' <summary>
    ''' Indexed by UserData members; writeCSV reads the FullName entry, so this array must be filled
    ''' before any report is written.
    ''' </summary>
    Public MyUser() As String
    Public dateFormat As String = "MM/dd/yy h:mm tt"
    ''' <summary>
    ''' Ends with a backslash because writeCSV appends the report name directly to it.
    ''' </summary>
    Public tmpPath As String = "c:\sfTemp\"

    Public Function ShopFloorOn() As Boolean
        ' Only an exact "Y" turns this on; any other value, including empty, gives False.
        Return dbReadControlField("ShopFloor_On") = "Y"
    End Function

    Public Enum Locations
        Sarasota = 4
        Marietta = 3
        Murfreesburo = 2
        Albemarle = 15
        PortOrange = 13
        NC_Tempering = 33
        PO_Tempering = 27
    End Enum

    Public Function Location_toLocations(l As String) As Locations
        ' Unknown or empty codes fall through to Sarasota, so a bad code is never reported as an
        ' error.
        Select Case l
            Case "01" : Return Locations.Sarasota
            Case "03" : Return Locations.Marietta
            Case "04" : Return Locations.Murfreesburo
            Case "06" : Return Locations.Albemarle
            Case "07" : Return Locations.PortOrange
            Case "11" : Return Locations.PO_Tempering
            Case "16" : Return Locations.NC_Tempering
            Case Else
                Return Locations.Sarasota
        End Select
    End Function

    ''' <summary>
    ''' Compares only the first three characters; when no prefix matches, the function ends without
    ''' a Return and yields the default False.
    ''' </summary>
    Public Function isMaster(name As String) As Boolean
        If Left(name, 3) = "ATL" Then Return True
        If Left(name, 3) = "PAC" Then Return True
        If Left(name, 3) = "GUL" Then Return True
        If Left(name, 3) = "HYB" Then Return True
        If Left(name, 3) = "RAD" Then Return True
        If Left(name, 3) = "EUR" Then Return True
        If Left(name, 3) = "KDS" Then Return True
        If Left(name, 3) = "GLO" Then Return True
        If Left(name, 3) = "DIR" Then Return True
    End Function
    Public Function isSetup(name As String) As Boolean
        If Left(name, 3) = "AKD" Then Return True
        If Left(name, 3) = "PKD" Then Return True
        If Left(name, 3) = "HKD" Then Return True
        If Left(name, 3) = "GKD" Then Return True
        If Left(name, 3) = "EKD" Then Return True
        If Left(name, 3) = "VAR" Then Return True
        If Left(name, 3) = "RKD" Then Return True
    End Function
    Public Function isDoorAssy(name As String) As Boolean
        If Left(name, 3) = "ADR" Then Return True
        If Left(name, 3) = "HDR" Then Return True
        If Left(name, 3) = "GD1" Then Return True
        If Left(name, 3) = "GD2" Then Return True
    End Function
    Public Function isPacificDoor(name As String) As Boolean
        If Left(name, 5) = "STK-D" Then Return True
    End Function
    ''' <summary>
    ''' No return type is declared, so these wrappers return Object rather than String.
    ''' </summary>
    Public Function _Left(txt As String, len As Integer)
        Return Left(txt, len)
    End Function
    Public Function _Right(txt As String, len As Integer)
        Return Right(txt, len)
    End Function
    Public Function dbl(val As String) As Double
        ' Empty input and text that CDbl cannot parse both give 0, so callers cannot tell a real
        ' zero from bad input.
        If val = "" Then Return 0
        Try
            Return CDbl(val)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function readReg(key As String, Optional defaultVal As String = "") As String
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim s As String = ""
        Try
            ' CreateSubKey opens the key under HKEY_CURRENT_USER, creating it if needed.
            regKey = My.Computer.Registry.CurrentUser.CreateSubKey("QE_Settings")
            If regKey IsNot Nothing Then
                s = regKey.GetValue(key)
                regKey.Close()
            End If
            ' Comparing a string to Nothing in VB also matches "", so a missing value or a stored
            ' empty string both return defaultVal.
            If s = Nothing Then Return defaultVal
        Catch ex As Exception
        End Try
        Return s
    End Function
    Public Sub writeReg(key As String, val As String)
        Dim regKey As Microsoft.Win32.RegistryKey
        If val Is Nothing Then Exit Sub
        Try
            regKey = My.Computer.Registry.CurrentUser.CreateSubKey("QE_Settings")
            regKey.SetValue(key, val)
            regKey.Close()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub writeCSV(reportName As String, header As String, data(,) As String, Optional open As Boolean = True)
        ' The column count comes from the header, not from the array's second dimension, so the
        ' header must have no more columns than data.
        If data Is Nothing OrElse data.Length = 0 Then
            Call MsgBox("No data results returned", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim fname As String = tmpPath & reportName & ".csv"

        _kill(fname)
        Dim hAry() As String = Split(header, ",")
        Dim hLen As Integer = hAry.Length
        Try
            Using sw As New IO.StreamWriter(fname)
                sw.WriteLine(header.Replace("$", ""))
                For i As Integer = 0 To UBound(data)
                    Dim ln As String = ""
                    For j As Integer = 0 To hLen - 1
                        ' A header starting with "$" marks a text column: header "Part,$Code" and
                        ' row ("A","007") write A,="007", which keeps leading zeros; commas become
                        ' spaces and quotes are dropped so the cell stays well-formed.
                        If Left(hAry(j).Trim, 1) = "$" Then
                            ln &= ",=" & Chr(34) & data(i, j).Replace(",", " ").Replace(Chr(34), "") & Chr(34)
                        Else
                            ln &= "," & data(i, j)
                        End If
                    Next
                    ' Drops the leading comma added before the first field.
                    ln = Mid(ln, 2)
                    sw.WriteLine(ln)
                Next
                sw.WriteLine("")
                sw.WriteLine("")
                sw.WriteLine("Created By:," & MyUser(UserData.FullName) & "," & Now)
            End Using
            If open Then System.Diagnostics.Process.Start(fname)
        Catch ex As Exception
            Call MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Errors such as a missing file are ignored, so writeCSV can clear an old report before
    ''' rewriting it.
    ''' </summary>
    Public Sub _kill(file As String)
        Try
            Kill(file)
        Catch ex As Exception
        End Try
    End Sub

End Module
