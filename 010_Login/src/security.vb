Imports System.Management
''' <summary>
''' Gathers hardware identifiers through WMI (processor IDs, baseboard serials, disk drive details
''' and serials, volume serials) plus the first network adapter's MAC address, and uses them to
''' check a license for the login form. Methods that return several values join them with "|", and
''' the report builders split them again to print one value per line. LicencePresent is the main
''' consumer. It either exchanges request and answer files with a server, or decrypts the local
''' license with a key taken from the executable drive's serial or the MAC. It then compares the
''' decrypted lines with GetCPUID and GetBIOSId and fills labels on frmLogin. Failure reasons are
''' appended to frmLogin.InfoMessage.
''' </summary>
Module security
    ' ========================================================================
    ' The HDD Serial Number is reported by the
    ' GetVolumeInformation API function.  Here
    ' is the API Declaration.
    ' ========================================================================
    Private Declare Function GetVolumeInformation Lib "kernel32.dll" Alias _
            "GetVolumeInformationA" (ByVal lpRootPathName As String, _
            ByVal lpVolumeNameBuffer As String, _
            ByVal nVolumeNameSize As Integer, _
            ByVal lpVolumeSerialNumber As Long, _
            ByVal lpMaximumComponentLength As Long, _
            ByVal lpFileSystemFlags As Long, _
            ByVal lpFileSystemNameBuffer As String, _
            ByVal nFileSystemNameSize As Long) As Long
    '-------------------------------------------------------
    'Processoriaus ID nuskaitomas WMI spausdinimas CPU.ID
    '-------------------------------------------------------
    Function GetCPUID() As String
        ' Built up as one ProcessorID per processor, each followed by "|"; two processors with IDs
        ' A and B give "A|B|".
        Dim vRetVal As String = ""

        Dim Objid As ManagementObject = Nothing
        Dim moc As ManagementObjectCollection

        Dim Search As ManagementObjectSearcher = _
              New ManagementObjectSearcher("Select ProcessorID From Win32_Processor")

        moc = Search.Get

        For Each Objid In moc
            vRetVal = vRetVal & Objid("ProcessorID") & "|"
        Next

        ' Drops the trailing "|", so "A|B|" becomes "A|B". An empty string is returned as is,
        ' because Left$ with length -1 would raise an exception. A lone "|" (one processor with no
        ' ID) is also returned as is.
        If vRetVal <> "|" And Not vRetVal = "" Then
            GetCPUID = Left$(vRetVal, Len(vRetVal) - 1)
        Else
            GetCPUID = vRetVal
        End If
        Search.Dispose()
        Search = Nothing
        ' After the loop Objid still refers to the last enumerated processor object, or Nothing if
        ' the query returned none.
        If Objid IsNot Nothing Then Objid.Dispose()
        Objid = Nothing
    End Function
    '-------------------------------------------------------
    'MK ID
    '-------------------------------------------------------

    Public Function GetBIOSId() As String
        Dim Query
        Dim Obj
        Dim StrVal As String = ""
        Dim ProcObj As Object
        Try
            ' Late-bound WMI through the GetObject moniker. A failure shows a message box, and
            ' whatever serials were gathered before it are kept.
            Obj = GetObject("WinMgmts:")  'WMI spausdinimas apie testavimo mašinos KERNĘ

            ProcObj = Obj.InstancesOf("Win32_BaseBoard")

            For Each Query In ProcObj
                StrVal = StrVal & Query.SerialNumber & "|"
            Next
        Catch ex As Exception
            MsgBox("Klaida gaunant Motininės plokštės ID: " & ex.Message)
        End Try

        ' Same trimming rule as GetCPUID: strip the final "|" unless the result is empty or only
        ' "|".
        If StrVal <> "|" And Not StrVal = "" Then
            GetBIOSId = Left$(StrVal, Len(StrVal) - 1)
        Else
            GetBIOSId = StrVal
        End If
    End Function

    ''' <summary>
    ''' Shows one message box per logical disk whose MediaType is 12, which WMI defines as fixed
    ''' hard disk media, with its caption and volume serial. Nothing is returned.
    ''' </summary>
    Sub GetHDDId()
        Dim objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
        Dim colDisks = objWMIService.ExecQuery("select * from Win32_LogicalDisk")
        Dim objDisk
        Dim dRecordCounter As Integer = 0

        For Each objDisk In colDisks
            If objDisk.MediaType = 12 Then
                MsgBox(objDisk.Caption & vbCrLf & objDisk.VolumeSerialNumber)
            End If
        Next

    End Sub
    Public Function GetHDDId_SerialNumber() As String
        Dim retVal As String = ""
        Try
            Dim objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
            Dim colDisks = objWMIService.ExecQuery("select * from Win32_LogicalDisk")

            For Each objDisk In colDisks
                ' Late-bound COM interop hands WMI nulls back as DBNull, so entries with no
                ' MediaType are skipped before the numeric comparison.
                If Not IsDBNull(objDisk) Then
                    If Not IsDBNull(objDisk.MediaType) Then
                        If objDisk.mediatype = 12 Then
                            retVal = retVal & objDisk.VolumeSerialNumber & "|"
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

        ' "NoSerial" stands for both "no fixed disks found" and "query failed", since the Catch
        ' leaves retVal empty. Otherwise the trailing "|" is removed.
        If retVal = "" Then
            GetHDDId_SerialNumber = "NoSerial"
        Else
            GetHDDId_SerialNumber = Left$(retVal, Len(retVal) - 1)
        End If
    End Function
    '-------------------------------------------------------
    'Kietojo disko ID nuskaitomas WMI Win32_DiskDrive.Caption.SerialNumber.Name.InterfaceType
    '-------------------------------------------------------
    Function GetHDDId_real() As String
        Dim myManagementObjectSearcher As ManagementObjectSearcher
        ' Initialize an  System.Management.ManagementObjectSearcher to get Win32_DiskDrive class from CIMV2 namespace
        Dim myCollectionBase As ManagementObjectCollection
        Dim myManagementObject As ManagementObject
        Dim RetVal As String = ""
        Try
            myManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
            ' Get the ManagementObjectCollection by executing the ManagementObjectSearcher query
            myCollectionBase = myManagementObjectSearcher.Get()

            For Each myManagementObject In myCollectionBase
                ' Each physical drive adds "Caption-SerialNumber-Name-InterfaceType|". A missing
                ' property concatenates as an empty piece, so the dashes stay in place.
                RetVal = RetVal & _
                  myManagementObject("Caption") & "-" & _
                   myManagementObject("SerialNumber") & "-" & _
                  myManagementObject("Name") & "-" & _
                   myManagementObject("InterfaceType") & "|"
            Next
        Catch ex As Exception

        End Try
        ' Both "" and "|" are returned unchanged. Only longer results lose their final "|".
        If RetVal = "" Then
            GetHDDId_real = RetVal
        ElseIf RetVal = "|" Then
            GetHDDId_real = RetVal
        Else
            GetHDDId_real = Left$(RetVal, Len(RetVal) - 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the SerialNumber of the first physical drive that holds a volume with the given
    ''' letter. Example: a drive with volumes C: and D: maps to "C:D:", so "D" is found at position
    ''' 3 and that drive's serial is returned. No match, or any exception, yields "".
    ''' </summary>
    Public Function GettHDDId_byLetter(ByVal DriveLetter As String) As String
        'SerialNumber, PNPDeviceID
        Try
            Dim myManagementObjectSearcher = New ManagementObjectSearcher("SELECT SerialNumber, PNPDeviceID FROM Win32_DiskDrive")
            For Each myDiskDrive As ManagementObject In myManagementObjectSearcher.Get()

                ' DriveLetter is a bare letter such as "C", matched anywhere in the concatenated
                ' DeviceIDs.
                If InStr(instanceNameToDriveLetter(myDiskDrive("PNPDeviceID")), DriveLetter) > 0 Then
                    Return myDiskDrive("SerialNumber")
                End If

            Next
        Catch ex As Exception

        End Try
        Return ""
    End Function

    Private Function instanceNameToDriveLetter(ByVal Instancename As String) As String
        Dim sb As New Text.StringBuilder()

        ' Backslashes in the PNP device ID are doubled because WQL string literals treat backslash
        ' as an escape.
        Dim disks = New ManagementObjectSearcher("\root\cimv2", "Select PNPDeviceID, DeviceID from Win32_DiskDrive where PNPDeviceID = '" + Instancename.Replace("\", "\\") + "'")

        For Each disk As ManagementObject In disks.Get()
            ' Walks drive to partitions through Win32_DiskDriveToDiskPartition, then each
            ' partition to its logical disks through Win32_LogicalDiskToPartition.
            Dim partitions = New ManagementObjectSearcher("\root\cimv2", "ASSOCIATORS OF {Win32_DiskDrive.DeviceID='" & disk.GetPropertyValue("DeviceID") & _
                "'} WHERE AssocClass = Win32_DiskDriveToDiskPartition")

            For Each partition As ManagementObject In partitions.Get()
                Dim logicaldsik = New ManagementObjectSearcher("\root\cimv2", "ASSOCIATORS OF {Win32_DiskPartition.DeviceID='" & _
                    partition.GetPropertyValue("DeviceID") & "'} WHERE AssocClass = Win32_LogicalDiskToPartition")

                For Each drive As ManagementBaseObject In logicaldsik.Get()
                    ' Logical disk DeviceIDs such as "C:" are appended with no separator, so a
                    ' two-volume drive gives "C:D:".
                    sb.Append(drive.GetPropertyValue("DeviceID"))
                Next
            Next
        Next

        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Joins the SerialNumber of every physical drive with "|".
    ''' </summary>
    Public Function GetHDDId_real_SerialNumber() As String
        GetHDDId_real_SerialNumber = ""
        Dim myManagementObjectSearcher As ManagementObjectSearcher
        myManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        Dim myCollectionBase As ManagementObjectCollection
        ' Get the ManagementObjectCollection by executing the ManagementObjectSearcher query
        myCollectionBase = myManagementObjectSearcher.Get()
        Dim myManagementObject As ManagementObject
        For Each myManagementObject In myCollectionBase
            GetHDDId_real_SerialNumber = GetHDDId_real_SerialNumber & _
             myManagementObject("SerialNumber") & "|"
        Next
        ' Assumes at least one drive was returned. With none, the length is 0 and Left$ receives
        ' -1, which raises an exception.
        GetHDDId_real_SerialNumber = Left$(GetHDDId_real_SerialNumber, Len(GetHDDId_real_SerialNumber) - 1)
    End Function

    '-------------------------------------------------------
    'Patikrina, ar yra prieinamas serial number
    '-------------------------------------------------------
    Function SerialNumberAvailable() As Boolean
        ' The result depends only on whether the query and reading every SerialNumber finish
        ' without an exception. The serial values themselves are not checked.
        Dim retVal As String = ""
        Try
            ' Initialize an  System.Management.ManagementObjectSearcher to get Win32_DiskDrive class 
            ' from CIMV2 namespace
            Dim myManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
            ' Get the ManagementObjectCollection by executing the ManagementObjectSearcher query
            Dim myCollectionBase = myManagementObjectSearcher.Get()
            For Each myManagementObject As ManagementObject In myCollectionBase
                retVal = myManagementObject("SerialNumber")
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Diagnostic routine: shows one message box for each drive, partition and logical disk
    ''' combination, with caption, device IDs and serial.
    ''' </summary>
    Sub ttt()
        Dim Host As String = "."
        Dim Query1 As String, Query2 As String
        Dim objWMI As Object
        Dim ObjItems1 As Object, ObjItem1 As Object
        Dim ObjItems2 As Object, ObjItem2 As Object
        ' Connects to WMI on the local machine, since Host is ".".
        objWMI = GetObject("winmgmts:{impersonationLevel=Impersonate}!//" & Host)
        Query1 = ""
        Query2 = ""
        Dim searcher As New System.Management.ManagementObjectSearcher( _
    "SELECT Caption, SerialNumber, DeviceID FROM Win32_DiskDrive")

        For Each queryObj As ManagementObject In searcher.Get()


            'Find disk associated with drive letter
            Query1 = "ASSOCIATORS OF {Win32_DiskDrive.DeviceID='" & queryObj.Item("DeviceID") & _
                     "'} WHERE AssocClass = Win32_DiskDriveToDiskPartition"


            ' Uses the same drive-to-partition association as instanceNameToDriveLetter, but
            ' through the late-bound WMI object.
            ObjItems1 = objWMI.ExecQuery(Query1)

            For Each junk In ObjItems1
                ObjItem1 = junk
                ObjItems2 = objWMI.ExecQuery("ASSOCIATORS OF {Win32_DiskPartition.DeviceID='" & _
                        ObjItem1.DeviceID & "'} WHERE AssocClass = Win32_LogicalDiskToPartition")
                For Each junk2 In ObjItems2
                    ObjItem2 = junk2
                    MsgBox("Drive letter associated with disk drive = " & queryObj.Item("Caption") & queryObj.Item("DeviceID") & vbCrLf & _
                           " Partition = " & ObjItem1.DeviceID & vbCrLf & _
                           " is " & ObjItem2.DeviceID & vbCrLf & _
                           " id " & queryObj.Item("SerialNumber"))
                Next junk2
            Next junk
        Next
    End Sub
    '-------------------------------------------------------
    'Sujungia viską į stringą
    '-------------------------------------------------------
    Function GetFullInfo() As String
        Dim bios As String
        Dim cpu As String
        Dim hdd As String
        Dim mac As String
        Dim RetVal As String = ""
        ' Produces a readable report: a header line for each section, then one value per line.
        RetVal = "CPU Ids:" & vbLf

        cpu = GetCPUID()
        ' Splitting an empty string yields one empty element, so a section with no IDs still
        ' prints a blank line.
        For Each Line As String In Split(cpu, "|")
            RetVal = RetVal & Line & vbLf
        Next

        RetVal = RetVal & "BIOS Ids:" & vbLf

        bios = GetBIOSId()
        For Each Line As String In Split(bios, "|")
            RetVal = RetVal & Line & vbLf
        Next

        RetVal = RetVal & "HDD Ids:" & vbLf


        hdd = GetHDDId_real()
        For Each Line As String In Split(hdd, "|")
            RetVal = RetVal & Line & vbLf
        Next

        ' Adds the serial of the physical drive that holds the running executable, found from the
        ' first character of its path.
        RetVal = RetVal & "Current HDD:" & vbLf & GettHDDId_byLetter(Left(Application.ExecutablePath, 1)) & vbLf

        Dim nif() As System.Net.NetworkInformation.NetworkInterface
        nif = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        ' Takes only the first network interface. ToString gives its hex digits with no
        ' separators. An empty interface list would make this index raise an exception.
        mac = nif(0).GetPhysicalAddress.ToString
        RetVal = RetVal & "Network ID:" & mac
        GetFullInfo = RetVal

    End Function

    Public Function GetFullInfo_compressed() As String
        Dim bios As String
        Dim cpu As String
        Dim hdd As String
        Dim mac As String
        Dim RetVal As String = ""

        ' Same data as GetFullInfo, but each value sits on its own line behind a tag such as
        ' ">>CPU:". The order is CPU, BIOS, HDD, CHDD, IP, TIME, NETID.
        cpu = GetCPUID()
        For Each Line As String In Split(cpu, "|")
            RetVal = RetVal & ">>CPU:" & Line & vbLf
        Next

        bios = GetBIOSId()
        For Each Line As String In Split(bios, "|")
            RetVal = RetVal & ">>BIOS:" & Line & vbLf
        Next

        hdd = GetHDDId_real()
        For Each Line As String In Split(hdd, "|")
            RetVal = RetVal & ">>HDD:" & Line & vbLf
        Next

        RetVal = RetVal & ">>CHDD:" & GettHDDId_byLetter(Left(Application.ExecutablePath, 1)) & vbLf

        ' The IP comes from info.GetIP.
        RetVal = RetVal & ">>IP:" & info.GetIP() & vbLf

        ' The time is whatever text the remote page returns, or "" when the request fails.
        RetVal = RetVal & ">>TIME:" & GetDateTime() & vbLf

        Dim nif() As System.Net.NetworkInformation.NetworkInterface
        nif = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        mac = nif(0).GetPhysicalAddress.ToString

        RetVal = RetVal & ">>NETID:" & mac & vbLf
        GetFullInfo_compressed = RetVal

    End Function
    Public Function GetDateTime() As String
        Dim text As String = ""
        Try
            Dim reader As System.IO.StreamReader
            Dim address As New Uri("http://www.vendor.example/date.php")
            Dim request As System.Net.HttpWebRequest
            ' Plain HTTP GET to a fixed address. The whole response body is returned as text, and
            ' any network or protocol error leaves the result "".
            request = System.Net.WebRequest.Create(address)
            request.Method = "GET"
            Dim response As System.Net.HttpWebResponse = request.GetResponse()
            reader = New System.IO.StreamReader(response.GetResponseStream)
            text = reader.ReadToEnd
            response.Close()
        Catch ex As Exception

        End Try
        Return text
    End Function
    Public Function GetOnlyDate(ByVal dt As String) As String
        ' The delimiter is the fifth character of the current date as rendered in the current
        ' culture. This fits year-first formats such as "yyyy.MM.dd", where it is ".".
        Dim dlm = Mid(Date.Now, 5, 1)
        If Not dt = "" Then
            ' Keeps only the first three delimiter-separated parts, so "a.b.c.d" becomes "a.b.c".
            ' The input needs at least two delimiters, or the indexing raises an exception.
            GetOnlyDate = Split(dt, dlm)(0) & dlm & Split(dt, dlm)(1) & dlm & Split(dt, dlm)(2)
        Else
            GetOnlyDate = ""
        End If

    End Function
    Public Function LicencePresent() As Boolean
        Dim nif() As System.Net.NetworkInformation.NetworkInterface
        nif = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        ' The MAC address is the fallback decryption key when no drive serial is found for the
        ' executable's drive.
        Dim mac = nif(0).GetPhysicalAddress.ToString
        'jei ekzistuoja license failas
        Dim tr As Boolean = False
        ' When lorvalio.lic is missing, its presence is checked again up to 100000 times in a
        ' tight loop before it counts as absent.
        If Dir(IO.Directory.GetCurrentDirectory() + "\lorvalio.lic", vbNormal) = "" Then
            For i As Integer = 1 To 100000
                If Dir(IO.Directory.GetCurrentDirectory() + "\lorvalio.lic", vbNormal) <> "" Then
                    tr = True
                    Exit For
                End If
            Next
            If tr = False Then
            End If
        Else
            tr = True
        End If
        If tr = True Then
            Try
                ' Server mode: if serv.lic or server.lic exists, the license data comes from a
                ' request and answer file exchange instead of local decryption.
                If Not Dir(IO.Directory.GetCurrentDirectory() + "\serv.lic", vbNormal) = "" Or Not Dir(IO.Directory.GetCurrentDirectory() + "\server.lic", vbNormal) = "" Then
                    ' Deletes the old answer.dat first, so the wait below only ends on a fresh
                    ' answer.
                    If Dir(IO.Directory.GetCurrentDirectory() + "\answer.dat", vbNormal) <> "" Then Kill(IO.Directory.GetCurrentDirectory() + "\answer.dat")
                    Dim mystreamWriter As IO.StreamWriter
                    ' The request holds just the computer name, one line in request.dat.
                    mystreamWriter = New IO.StreamWriter(IO.Directory.GetCurrentDirectory() + "\request.dat")
                    mystreamWriter.WriteLine(My.Computer.Name)
                    mystreamWriter.Close()
                    ' Blocks the calling thread, checking once a second, until answer.dat appears.
                    While (Dir(IO.Directory.GetCurrentDirectory() + "\answer.dat", vbNormal) = "")
                        System.Threading.Thread.Sleep(1000)
                    End While
                    If (Dir(IO.Directory.GetCurrentDirectory() + "\answer.dat", vbNormal) = "") Then Exit Try
                    Dim myStreamReader As IO.StreamReader
                    myStreamReader = New IO.StreamReader(IO.Directory.GetCurrentDirectory() + "\answer.dat")
                    Dim atsaka As String = ""
                    atsaka = myStreamReader.ReadLine()
                    ' The answer line is "|"-separated: field 0 goes to Label2, and fields 1 and 2
                    ' go through GetOnlyDate into Label3 and Label6. Fewer than three fields
                    ' raises an exception, which the Catch reports. The method returns True even
                    ' when the line is empty.
                    If atsaka <> "" Then
                        frmLogin.Label2.Text = Split(atsaka, "|")(0)
                        frmLogin.Label3.Text = GetOnlyDate(Split(atsaka, "|")(1))
                        frmLogin.Label6.Text = GetOnlyDate(Split(atsaka, "|")(2))
                    End If
                    myStreamReader.Close()
                    Return True
                Else
                    ' The presence of evvotor_127.lic alone is enough to return True.
                    If Dir(IO.Directory.GetCurrentDirectory() + "\evvotor_127.lic", vbNormal) <> "" Then Return True
                    Dim strlic = My.Computer.FileSystem.ReadAllText(IO.Directory.GetCurrentDirectory() + "\lorvalio.lic")
                    ' The key is the serial of the physical drive holding the executable, for
                    ' example the drive with volume C: when the program runs from C:. If that
                    ' serial is blank, the MAC branch below is used.
                    If Trim(GettHDDId_byLetter(Left(Application.ExecutablePath, 1))) <> "" Then
                        Dim aaa = New Simple3DES(GettHDDId_byLetter(Left(Application.ExecutablePath, 1)))
                        Dim strDecode As String = aaa.DecryptData(strlic)
                        ' Collapses each pair of spaces once, so four spaces become two, not one.
                        strDecode = Replace(strDecode, "  ", " ")

                        If Split(strDecode, vbLf)(0) = GetCPUID() Then
                            If Replace(Split(strDecode, vbLf)(1), " ", "") = Replace(GetBIOSId(), " ", "") Then
                                frmLogin.Label2.Text = Split(strDecode, vbLf)(3)
                                frmLogin.Label3.Text = GetOnlyDate(Split(strDecode, vbLf)(5))
                                frmLogin.Label6.Text = GetOnlyDate(Split(strDecode, vbLf)(6))
                                Return True
                            End If
                        End If
                    Else
                        ' Neither a drive serial nor a MAC is available, so no key can be built
                        ' and the check fails with a message.
                        If Not Trim(mac) = "" Then
                            Dim aaa = New Simple3DES(mac)
                            Dim strDecode As String = aaa.DecryptData(strlic)
                            strDecode = Replace(strDecode, "  ", " ")
                            If Split(strDecode, vbLf)(0) = GetCPUID() Then
                                If Replace(Split(strDecode, vbLf)(1), " ", "") = Replace(GetBIOSId(), " ", "") Then
                                    frmLogin.Label2.Text = Split(strDecode, vbLf)(3)
                                    frmLogin.Label3.Text = GetOnlyDate(Split(strDecode, vbLf)(5))
                                    frmLogin.Label6.Text = GetOnlyDate(Split(strDecode, vbLf)(6))
                                    Return True
                                End If
                            End If
                        Else
                            frmLogin.InfoMessage += vbLf + "> Apsauga negalima!"
                            Return False
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception, such as a failed decryption, a missing line index or a bad answer
                ' format, is appended to InfoMessage and falls through to False.
                frmLogin.InfoMessage += vbLf + "> Klaidingas licencijos failas: " + ex.Message
            End Try
        Else
            frmLogin.InfoMessage += vbLf + "> Licencijos aplanke " + IO.Directory.GetCurrentDirectory() + " nerasta."
        End If
        ' Reached when the license file is absent, when the CPU or BIOS comparison does not match,
        ' or after an exception.
        Return False
    End Function
End Module
