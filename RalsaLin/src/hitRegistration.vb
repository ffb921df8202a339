''' <summary>
''' Builds a machine fingerprint from WMI data plus the Windows user and computer names, turns it
''' into a letter seed, and derives a numeric registration key from a seed. The constructor queries
''' the hardware chosen by type, then calls GetIdentifier and then GetSeed. That order is required
''' because GetSeed reads m_identifier and m_identifierLen, which GetIdentifier sets.
''' GetRegistrationKey accepts any seed string, so a key can be computed for a seed that comes from
''' another machine. Show displays every gathered value on a form, and ShowAll collects all sources
''' again before showing them.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class hitRegistration
    ''' <summary>
    ''' Character code 65; seed characters are formed by adding values to this.
    ''' </summary>
    Private Const OFFSET_A As Byte = Asc("A")
    Private Const OFFSET_Z As Byte = Asc("Z")
    ''' <summary>
    ''' Destroy assigns this twenty-character text to the caller's variable.
    ''' </summary>
    Private Const OVERWRITE As String = "XXXXXXXXXXXXXXXXXXXX"

    Private m_username As String = ""
    Private m_computerName As String = ""
    Private m_processorId As String = ""
    Private m_processorUid As String = ""
    Private m_hddName As String = ""
    Private m_hddSerial As String = ""
    Private m_biosSerial As String = ""
    Private m_biosAssetTag As String = ""
    Private m_biosSerial2 As String = ""
    Private m_type As hitRegistrationType
    Private m_identifier As String
    ''' <summary>
    ''' Set only when GetIdentifier finds a value; GetSeed reads this many characters of
    ''' m_identifier.
    ''' </summary>
    Private m_identifierLen As Integer
    Private m_seed As String
    Private m_seedLen As Integer

    ''' <summary>
    ''' Gathers nothing, so m_identifier and m_seed stay Nothing until ShowAll runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByRef type As hitRegistrationType)
        MyBase.New()

        ' System queries all three sources so Show can display them, but GetIdentifier chooses
        ' nothing for System, which leaves that type with an empty identifier and seed.
        Select Case type
            Case hitRegistrationType.System
                GetBIOSInfo()
                GetHDDInfo()
                GetProcessorInfo()
            Case hitRegistrationType.BIOS
                GetBIOSInfo()
            Case hitRegistrationType.HDD
                GetHDDInfo()
            Case hitRegistrationType.Processor
                GetProcessorInfo()
        End Select
        ' Runs for every type because the user and computer names are appended to any identifier
        ' found.
        GetComputerSystemInfo()

        m_type = type
        GetIdentifier(m_type)
        m_seed = GetSeed()
        m_seedLen = Len(m_seed)
    End Sub

    Public ReadOnly Property Username() As String
        Get
            Username = m_username
        End Get
    End Property

    Public ReadOnly Property Seed() As String
        Get
            Seed = m_seed
        End Get
    End Property

    Public ReadOnly Property Identifier() As String
        Get
            Identifier = m_identifier
        End Get
    End Property

    Private Function GetComputerSystemInfo() As Boolean
        m_username = System.Windows.Forms.SystemInformation.UserName
        m_computerName = System.Windows.Forms.SystemInformation.ComputerName
    End Function

    ''' <summary>
    ''' The first processor that reports both values ends the loop; otherwise each field keeps the
    ''' last non-null value seen.
    ''' </summary>
    Private Function GetProcessorInfo() As Boolean
        Dim sSql As String = "SELECT ProcessorID, UniqueID FROM Win32_Processor"
        Dim objSearcher As New System.Management.ManagementObjectSearcher(sSql)
        Dim objMgmt As New System.Management.ManagementObject

        For Each objMgmt In objSearcher.Get
            If Not IsNothing(objMgmt.Item("ProcessorID")) And Not IsNothing(objMgmt.Item("UniqueID")) Then
                ' Set properties
                m_processorId = objMgmt.Item("ProcessorID").ToString
                m_processorUid = objMgmt.Item("UniqueID").ToString

                ' Don't bother looping if you have a 100% or set it
                Exit For
            Else
                If Not IsNothing(objMgmt.Item("ProcessorID")) Then
                    m_processorId = objMgmt.Item("ProcessorID").ToString
                End If

                If Not IsNothing(objMgmt.Item("UniqueID")) Then
                    m_processorUid = objMgmt.Item("UniqueID").ToString
                End If
            End If
        Next
    End Function

    Private Function GetHDDInfo() As Boolean
        ' The loop never exits early, and the per-field checks repeat the paired assignment, so
        ' each field ends as the last non-null value among the matching volumes.
        Dim sSql As String = "SELECT Name, VolumeName, VolumeSerialNumber FROM Win32_LogicalDisk WHERE (DriveType = 3) AND (MediaType = 12)"
        Dim objSearcher As New System.Management.ManagementObjectSearcher(sSql)
        Dim objMgmt As New System.Management.ManagementObject

        For Each objMgmt In objSearcher.Get
            If Not IsNothing(objMgmt.Item("VolumeName")) And Not IsNothing(objMgmt.Item("VolumeSerialNumber")) Then
                ' Set properties
                m_hddName = objMgmt.Item("VolumeName").ToString
                m_hddSerial = objMgmt.Item("VolumeSerialNumber").ToString
            End If

            If Not IsNothing(objMgmt.Item("VolumeName")) Then
                m_hddName = objMgmt.Item("VolumeName").ToString
            End If

            If Not IsNothing(objMgmt.Item("VolumeSerialNumber")) Then
                m_hddSerial = objMgmt.Item("VolumeSerialNumber").ToString
            End If
        Next
    End Function

    Private Function GetBIOSInfo() As Boolean
        ' The enclosure serial and asset tag are read first; the Win32_BIOS serial goes into its
        ' own field and becomes the third fallback.
        Dim sSql As String = "SELECT SerialNumber, SMBIOSAssetTag FROM Win32_SystemEnclosure"
        Dim objSearcher As New System.Management.ManagementObjectSearcher(sSql)
        Dim objMgmt As New System.Management.ManagementObject

        ' Check Win32_SystemEnclosure
        For Each objMgmt In objSearcher.Get
            If Not IsNothing(objMgmt.Item("SerialNumber")) And Not IsNothing(objMgmt.Item("SMBIOSAssetTag")) Then
                ' Set properties
                m_biosSerial = objMgmt.Item("SerialNumber").ToString
                m_biosAssetTag = objMgmt.Item("SMBIOSAssetTag").ToString

                ' Don't bother looping if you have a 100% or set it
                Exit For
            Else
                If Not IsNothing(objMgmt.Item("SerialNumber")) Then
                    m_biosSerial = objMgmt.Item("SerialNumber").ToString
                End If

                If Not IsNothing(objMgmt.Item("SMBIOSAssetTag")) Then
                    m_biosAssetTag = objMgmt.Item("SMBIOSAssetTag").ToString
                End If
            End If
        Next

        sSql = "SELECT SerialNumber FROM Win32_BIOS"
        objSearcher = New System.Management.ManagementObjectSearcher(sSql)

        ' Check Win32_BIOS
        For Each objMgmt In objSearcher.Get
            If Not IsNothing(objMgmt.Item("SerialNumber")) Then
                m_biosSerial2 = objMgmt.Item("SerialNumber").ToString

                ' Don't bother looping if you have a 100% or set it
                Exit For
            End If
        Next
    End Function

    Private Function GetIdentifier(ByRef type As hitRegistrationType) As Boolean
        GetIdentifier = False

        m_identifier = ""
        Select Case type
            Case hitRegistrationType.BIOS
                ' Only values longer than 10 characters count. For example, a 6-character serial
                ' is skipped and a 12-character asset tag is used instead.
                If Len(m_biosSerial) > 10 Then
                    m_identifier = m_biosSerial
                ElseIf Len(m_biosAssetTag) > 10 Then
                    m_identifier = m_biosAssetTag
                ElseIf Len(m_biosSerial2) > 10 Then
                    m_identifier = m_biosSerial2
                End If
            Case hitRegistrationType.HDD
                If Len(m_hddSerial) > 0 Then
                    m_identifier = m_hddSerial
                ElseIf Len(m_hddName) > 0 Then
                    m_identifier = m_hddName
                End If
            Case hitRegistrationType.Processor
                ' Used as reported, so an empty UniqueID gives an empty identifier.
                m_identifier = m_processorUid
            Case hitRegistrationType.System
            Case Else
                'Do Nothing 
        End Select

        GetIdentifier = Not m_identifier = ""

        If GetIdentifier Then
            ' The names are appended and the result is cut to 20 characters. A 12-character serial
            ' with "bob" and "PC01" keeps all 19 characters, while a serial of 20 or more leaves
            ' no room for the names.
            m_identifier += m_username + m_computerName
            m_identifier = Left(m_identifier, 20)
            m_identifierLen = Len(m_identifier)
        End If
    End Function

    Private Function GetSeed() As String
        Dim identifier() As Char = m_identifier.ToString.ToCharArray
        Dim values() As Byte = New Byte() {}
        Dim results() As Char = New Char() {}
        Dim i As Integer
        Dim l As Integer = 0
        Dim pass As Boolean = True

        ' Loop 1: Looks for numerals
        For i = 0 To m_identifierLen - 1
            ' Counts digit characters to choose between the two ways of encoding the seed.
            If IsNumeric(identifier(i).ToString) Then
                l += 1
            End If
        Next

        ' With 16 or more digits, digits are paired in order and each pair becomes 65 plus both
        ' digits. Digits 3 and 7 give 75, which is K, so the seed has half as many characters as
        ' there are digits.
        If l >= 16 Then
            ' Numbers: Lots
            ' This test assumes that the first 16 potential numbers are unique numbers
            ' It also assumes that each number is unique
            l = 0
            For i = 0 To m_identifierLen - 1
                If IsNumeric(identifier(i).ToString) Then
                    If pass Then
                        pass = False
                        ReDim Preserve values(0 To l), results(0 To l)
                        values(l) = CByte(OFFSET_A + CByte(identifier(i).ToString))
                    Else
                        pass = True
                        values(l) += CByte(identifier(i).ToString)
                        results(l) = ChrW(values(l))
                        l += 1
                    End If
                End If
            Next
        Else
            ' Numbers: Little
            For i = 0 To m_identifierLen - 1
                ' Resize arrays
                ReDim Preserve values(0 To i), results(0 To i)
                If IsNumeric(identifier(i).ToString) Then
                    values(i) = CByte(OFFSET_A + CByte(identifier(i).ToString))
                Else
                    ' A non-digit becomes 65 + ((code + 3·i) mod 26). For example, 'b' (98) at i =
                    ' 2 gives 104 mod 26 = 0, which is 'A'. Digits map to 'A' through 'J', and the
                    ' seed is as long as the identifier.
                    values(i) = CByte(OFFSET_A + ((Asc(identifier(i).ToString) + i * 3) Mod 26))
                End If
                results(i) = ChrW(values(i))
            Next
        End If

        GetSeed = New String(results)
    End Function

    Public Function GetRegistrationKey() As String
        GetRegistrationKey = GetRegistrationKey(m_seed)
    End Function

    ''' <summary>
    ''' Reorders the seed values, chains them with XOR and writes them out as decimal text. For
    ''' "ABCD", the values become [3,1,0,2], then [3,2,1,2] after the XOR, giving the key "3212".
    ''' </summary>
    Public Function GetRegistrationKey(ByRef seed As String) As String
        Dim intPosn As Integer
        Dim intLen As Integer = Len(seed) - 1 ' Ends up being the length of the sead less 1
        Dim identifier() As Char = seed.ToString.ToCharArray
        Dim values(0 To intLen) As Byte
        Dim i As Integer
        Dim l As Integer = 0

        ' With the seed need to get the original values by deducting the offset
        For i = intLen To 0 Step -1
            If i Mod 2 = 1 Then
                ' Odd positions are taken from the end backward and placed first. CByte throws
                ' OverflowException for any character below 'A' or more than 255 above it.
                values(l) = CByte(AscW(identifier(i)) - OFFSET_A)
                l += 1
            End If
        Next

        ' Even positions then follow in forward order.
        For i = 0 To intLen Step 2
            values(l) = CByte(AscW(identifier(i)) - OFFSET_A)
            l += 1
        Next

        ' Loop 3: Loop 2 values should not match the original values
        For i = intLen To 1 Step -1
            ' Runs from the top down, so each value is combined with its neighbour's value from
            ' before the XOR.
            values(i) = values(i) Xor values(i - 1)
        Next

        i = 0
        GetRegistrationKey = ""
        ' Stops once the key is longer than intLen. Multi-digit values can end it before every
        ' value is used, and an empty seed gives an empty key.
        Do While Len(GetRegistrationKey) <= intLen
            GetRegistrationKey += values(i).ToString
            i += 1
        Loop
    End Function

    Public Function GetEncryptedIdentifier() As String
        GetEncryptedIdentifier = GetEncryptedIdentifier(m_identifier)
    End Function

    Public Function GetEncryptedIdentifier(ByRef identifier As String) As String
        GetEncryptedIdentifier = hit.Shared.Registration.License.GetEncryptedIdentifier(identifier)
    End Function

    ''' <summary>
    ''' Replaces the caller's variable with the fixed text; other references to the old string are
    ''' unaffected.
    ''' </summary>
    Public Sub Destroy(ByRef s As String)
        s = OVERWRITE
    End Sub

    Public Sub Show()
        ' A new form is created and shown modelessly on each call.
        With New frmRegistrationInfo
            .txtType.Text = m_type.ToString
            .txtIdentifier.Text = m_identifier
            .txtSeed.Text = m_seed
            .txtComputerName.Text = m_computerName
            .txtUsername.Text = m_username
            .txtProcessorID.Text = m_processorId
            .txtProcessorUID.Text = m_processorUid
            .txtHDDName.Text = m_hddName
            .txtHDDSerial.Text = m_hddSerial
            .txtSerial.Text = m_biosSerial
            .txtAssetTag.Text = m_biosAssetTag
            .txtSerial2.Text = m_biosSerial2
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Queries every source regardless of m_type, recomputes the identifier and seed for the stored
    ''' type, then displays them.
    ''' </summary>
    Public Sub ShowAll()
        GetBIOSInfo()
        GetHDDInfo()
        GetProcessorInfo()
        GetComputerSystemInfo()
        GetIdentifier(m_type)
        m_seed = GetSeed()
        m_seedLen = Len(m_seed)
        Show()
    End Sub

End Class

''' <summary>
''' What identifies the machine for its registration: the BIOS serial, the disk volume serial, the
''' processor's unique ID, or the whole system (no single identifier).
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Enum hitRegistrationType
    System
    BIOS
    HDD
    Processor
End Enum
