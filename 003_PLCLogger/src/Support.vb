Imports System.Text
Imports System.Xml
Imports System.Security.Cryptography
Imports Scripting

''' <summary>
''' Groups the licensing helpers: hardware identifiers, a one-code license file, and a numeric check
''' that ties a license number to a registration string through CalculateCrypto. Every method has
''' its own error handler and returns a sentinel ("" or -1) instead of throwing.
''' </summary>
Public Class SoftLic

    Public Function DiskSerialNumber() As String
        ' Any error, including a failure to create the COM FileSystemObject, jumps to PROC_ERR and
        ' yields an empty string, the same value as when no drive matches.
        On Error GoTo PROC_ERR

        Dim oFSO As New FileSystemObject
        Dim oDrive As Drive

        Dim strReturn As String = ""

        ' Get the collection of drives.
        For Each oDrive In oFSO.Drives
            ' Only drive C counts, and only when it is a fixed, ready disk. DriveType.ToString
            ' gives the enum name, so the lowercase compare matches "fixed". A removable or
            ' unready C drive leaves the result empty.
            If oDrive.DriveLetter.ToString.ToLower = "c" And oDrive.DriveType.ToString.ToLower = "fixed" AndAlso oDrive.IsReady Then
                ' The volume serial is turned into its decimal text, and the loop stops at the
                ' first match.
                strReturn = oDrive.SerialNumber.ToString
                Exit For
            End If
        Next oDrive

        Return strReturn

PROC_ERR:
        Return ""

    End Function

    Public Function MB_SerialNumber() As String
        On Error GoTo PROC_ERR

        Dim objWMIService As Object, objItems As Object, objItem As Object
        Dim strTemp As String = ""
        Dim strReturn As String = ""

        ' Uses late-bound WMI access through the moniker, and InstancesOf returns every
        ' Win32_BaseBoard object.
        objWMIService = GetObject("WinMgmts:")

        objItems = objWMIService.InstancesOf("Win32_BaseBoard")
        For Each objItem In objItems
            ' Serials of all boards are joined with no separator. One board with serial X yields
            ' just X, and no boards yield an empty string.
            strTemp &= objItem.SerialNumber
        Next

        Return strTemp

PROC_ERR:
        Return ""

    End Function


    Public Function Create_LicFile(ByVal filename As String, ByVal LicenseCode As String) As Integer
        On Error GoTo PROC_ERR
        Dim LicFile As System.IO.StreamWriter
        Dim strReturn As Integer

        ' Any old file is removed first, so the file is replaced even when the new code turns out
        ' to be empty.
        If System.IO.File.Exists(filename) Then
            System.IO.File.Delete(filename)
        End If

        LicFile = New System.IO.StreamWriter(filename)
        strReturn = 0

        ' An empty code returns 0. By this point the old file is already gone and a new, empty one
        ' has been created.
        If LicenseCode = "" Then Return strReturn

        LicFile.Write(LicenseCode)

        LicFile.Close()

        ' 1 means the code was written. -1 below covers any I/O error, such as a missing folder or
        ' denied access.
        Return 1

PROC_ERR:
        Return -1

    End Function

    Public Function Read_LicFile(ByVal filename As String) As String
        On Error GoTo PROC_ERR
        Dim LicFile As System.IO.StreamReader = Nothing
        Dim strReturn As String = ""
        Dim dataline As String = ""

        ' A missing file yields an empty string, as do an empty file and any read error.
        If System.IO.File.Exists(filename) = False Then Return strReturn

        LicFile = New System.IO.StreamReader(filename)
        Dim i As Integer = 0

        ' Each line overwrites dataline, so only the last line is returned. Create_LicFile writes
        ' the code with no line break, making it the sole line.
        Do Until LicFile.EndOfStream = True
            dataline = LicFile.ReadLine()
        Loop

        LicFile.Close()

        Return dataline

PROC_ERR:
        Return ""

    End Function
    ''' <summary>
    ''' Derives the license number for a registration code as CalculateCrypto(RegCode) minus 7798,
    ''' for type 1 only. Example: RegCode "A" gives 13806, so the number is 13806 - 7798 = 6008.
    ''' Decode_LicVersion checks a number made this way.
    ''' </summary>
    Public Function Create_LicNumber(ByVal RegCode As String, ByVal LicType As Integer) As Integer
        On Error GoTo PROC_ERR
        Dim index As Integer
        Dim strChar As String = ""
        Dim RegSum, ASCII_Ni, ASCII_count, LCNumber, LCCode As Integer
        Dim strReturn As Integer
        Dim Ni As Integer = 4 ' dont change this value
        Dim count As Integer = 78 ' dont change this value
        Dim count_val As Integer = 161 ' dont change this value

        RegSum = 0
        LCCode = 0
        strReturn = 0
        LCCode = CalculateCrypto(RegCode)

        ' An empty code (sum 0) or an overflow (-1 from CalculateCrypto) returns 0.
        ' CalculateCrypto yields multiples of 78 and 7798 is not one, so a successful result is
        ' never 0.
        If LCCode <= 0 Then Return strReturn

        ' Only license type 1 is defined, and any other type returns 0.
        If LicType = 1 Then
            LCNumber = 7798
        Else
            Return strReturn
        End If

        strReturn = LCCode - LCNumber

        Return strReturn

PROC_ERR:
        Return -1

    End Function

    ''' <summary>
    ''' Returns 1 when CalculateCrypto(RegCode) - LicCode equals 7798, 0 otherwise, and -1 on error.
    ''' With RegCode "A" (13806), LicCode 6008 passes and 6009 fails.
    ''' </summary>
    Public Function Decode_LicVersion(ByVal RegCode As String, ByVal LicCode As Integer) As Integer
        On Error GoTo PROC_ERR
        Dim index As Integer
        Dim strChar As String = ""
        Dim RegSum, ASCII_Ni, ASCII_count, LctrCode, cryptoCode As Integer
        Dim strReturn As Integer
        Dim Ni As Integer = 4 ' dont change this value
        Dim count As Integer = 78 ' dont change this value
        Dim count_val As Integer = 161 ' dont change this value

        RegSum = 0
        LctrCode = 0
        strReturn = 0
        LctrCode = CalculateCrypto(RegCode)
        If LctrCode <= 0 Then Return strReturn

        cryptoCode = LctrCode - LicCode
        If cryptoCode = 7798 Then Return 1
        Return strReturn
PROC_ERR:
        Return -1
    End Function

    ''' <summary>
    ''' For each character, adds its Asc code divided by 4 plus 161, rounding the running total to
    ''' an Integer at each step, then multiplies the sum by 78. Both license methods depend on these
    ''' exact constants and steps.
    ''' </summary>
    Private Function CalculateCrypto(ByVal RegCode As String) As Integer
        On Error GoTo PROC_ERR
        Dim index As Integer
        Dim strChar As String = ""
        Dim RegSum, ASCII_Ni, ASCII_count As Integer
        Dim strReturn As Integer
        Dim Ni As Integer = 4 ' dont change this value
        Dim count As Integer = 78 ' dont change this value
        Dim count_val As Integer = 161 ' dont change this value

        RegSum = 0
        strReturn = 0

        ' An empty string skips the loop and returns 0.
        For index = 0 To Len(RegCode) - 1
            strChar = RegCode.Substring(index, 1)
            ' The / operator yields a Double and CInt rounds halves to even. "A" (65) adds 177.25,
            ' giving 177. Then "B" (66) makes 177 + 177.5 = 354.5, which rounds to 354, so "AB"
            ' sums to 354.
            RegSum = CInt(RegSum + (Asc(strChar) / Ni + count_val))
        Next index

        ' RegSum * 78 is Integer arithmetic. An overflow raises an error, which sends control to
        ' PROC_ERR and returns -1.
        strReturn = CInt(RegSum * count)

        Return strReturn
PROC_ERR:
        Return -1
    End Function

End Class

''' <summary>
''' Encrypts strings with TripleDES using a key and IV fixed per instance, so text encrypted by one
''' instance decrypts with any other. The provider's default CBC mode and PKCS7 padding apply.
''' Unlike SoftLic, there are no error handlers here, so exceptions reach the caller.
''' </summary>
Public Class TripleDES

    ' define the local property arrays
    Private key() As Byte
    ''' <summary>
    ''' The IV must be 8 bytes (the TripleDES block size) and the key 16 or 24 bytes. Other lengths
    ''' make CreateEncryptor or CreateDecryptor throw.
    ''' </summary>
    Private iv() As Byte

    Public Sub New()

        ' initialise the key and iv arrays
        key = Encoding.ASCII.GetBytes("REPLACE_WITH_24_BYTE_KEY")

        ' Encrypt and Decrypt read these same arrays, so changing either value makes previously
        ' encrypted data unreadable.
        iv = Encoding.ASCII.GetBytes("IV_BYTES")

    End Sub

    ''' <summary>
    ''' Encrypt some text.
    ''' </summary>
    ''' <param name="plainText">The text to encrypt.</param>
    ''' <returns>The encrypted bytes</returns>
    Public Function Encrypt(ByVal plainText As String) As Byte()

        ' convert the string to bytes
        Dim utf8 As New System.Text.UTF8Encoding
        ' Text is encoded as UTF-8, and Decrypt decodes with UTF-8 too, so the round trip keeps
        ' any character.
        Dim inputByteArray() As Byte = utf8.GetBytes(plainText)
        ' A new provider is made on each call. Only the fixed key and IV link one call to another.
        Dim des As New Security.Cryptography.TripleDESCryptoServiceProvider

        ' create des objects
        Dim m_desEncrypt As Security.Cryptography.ICryptoTransform = _
            des.CreateEncryptor(key, iv)
        Dim msEncrypt As New System.IO.MemoryStream
        Dim csEncrypt As Security.Cryptography.CryptoStream

        ' write the encrypted string to the destination
        csEncrypt = New Security.Cryptography.CryptoStream(msEncrypt, _
                       m_desEncrypt, Security.Cryptography.CryptoStreamMode.Write)

        csEncrypt.Write(inputByteArray, 0, inputByteArray.Length)
        ' FlushFinalBlock writes the padded last block. PKCS7 always adds 1 to 8 bytes, so 3 input
        ' bytes give 8 cipher bytes and 8 give 16.
        csEncrypt.FlushFinalBlock()

        ' move to the first char
        msEncrypt.Position = 0

        ' read back the encrypted string
        Dim rBytes(msEncrypt.Length - 1) As Byte
        ' rBytes has upper bound Length - 1, that is exactly Length elements, so one Read from the
        ' rewound position fills it.
        msEncrypt.Read(rBytes, 0, msEncrypt.Length)

        ' close the stream
        csEncrypt.Close()

        Return rBytes

    End Function

    ''' <summary>
    ''' Decrypt the string from the encrypted bytes.
    ''' </summary>
    ''' <param name="inputInBytes">The bytes to decrypt.</param>
    Public Function Decrypt(ByVal inputInBytes() As Byte) As String

        Dim utf8 As New System.Text.UTF8Encoding

        Dim des As New Security.Cryptography.TripleDESCryptoServiceProvider

        ' create des objects
        Dim m_desDecrypt As Security.Cryptography.ICryptoTransform = _
            des.CreateDecryptor(key, iv)
        Dim msDecrypt As New System.IO.MemoryStream
        Dim csDecrypt As Security.Cryptography.CryptoStream

        ' write the encrypted string to the destination
        csDecrypt = New Security.Cryptography.CryptoStream(msDecrypt, _
                       m_desDecrypt, Security.Cryptography.CryptoStreamMode.Write)

        ' write out the decrypted value
        csDecrypt.Write(inputInBytes, 0, inputInBytes.Length)
        ' Here the final block is checked and its padding stripped. A wrong key or IV, or
        ' truncated input, raises a CryptographicException that propagates to the caller.
        csDecrypt.FlushFinalBlock()

        ' Rewinding is needed before the plaintext can be read back out of the stream.
        msDecrypt.Position = 0

        ' put the data into bytes
        Dim rBytes(msDecrypt.Length - 1) As Byte
        Dim uen As New System.Text.UTF8Encoding
        msDecrypt.Read(rBytes, 0, msDecrypt.Length)

        ' close the stream
        csDecrypt.Close()

        ' change the data back into a string
        Return uen.GetString(rBytes)

    End Function

End Class

''' <summary>
''' Reads and writes a small XML settings file whose path is fixed at construction. Each method
''' loads the whole file into an XmlDocument, changes it and saves it back, so no document state is
''' kept between calls. The Insert_ methods append a named section of child elements under the root,
''' Read_data returns a section's values by position, and Update_data changes one value. Functions
''' return 1 on success, 0 when a precondition or match fails, and -1 when an error is caught;
''' Create_XML also returns 2.
''' </summary>
Public Class XML_engine
    Private mXMLfile As String = ""
    Sub New(ByVal xml_file As String)
        mXMLfile = xml_file
    End Sub

    ''' <summary>
    ''' This is the lower bound checked by Insert_MinLogSpace; values under 10 are refused.
    ''' </summary>
    Private Const MIN_DISKLIMIT As Integer = 10 ' MB

    ''' <summary>
    ''' Fills ElementVal with the InnerText of each child of the first root-level section whose name
    ''' matches NodeRead. ReDim sizes the array to Count + 1 slots, so a section with 3 children
    ''' fills indexes 0 to 2 and leaves index 3 as Nothing. When the file, the name or the section
    ''' is missing, it returns 0 and leaves ElementVal untouched.
    ''' </summary>
    Public Function Read_data(ByVal NodeRead As String, ByRef ElementVal() As String) As Integer
        On Error GoTo PROC_ERR
        Dim NodeOperation As XmlNode
        Dim Node As XmlNode
        Dim NodeIndex As Integer = 0
        Dim ElementIndex As Integer = 0
        Dim FindElement As Boolean = False

        If System.IO.File.Exists(mXMLfile) = False Or NodeRead = "" Then Return 0
        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)
        For NodeIndex = 0 To doc.DocumentElement.ChildNodes.Count - 1

            NodeOperation = doc.DocumentElement.ChildNodes.Item(NodeIndex)

            ' Matching uses the local name lowercased on both sides. Comments under the root are
            ' named "#comment" and never match.
            If NodeOperation.LocalName.ToLower = NodeRead.ToLower And FindElement = False Then
                FindElement = True
                ReDim ElementVal(NodeOperation.ChildNodes.Count)
                For ElementIndex = 0 To NodeOperation.ChildNodes.Count - 1
                    Node = NodeOperation.ChildNodes.Item(ElementIndex)
                    ' Values are read by position, so callers depend on the order in which the
                    ' Insert_ method appended the children. A comment or text child would also
                    ' take a slot.
                    ElementVal(ElementIndex) = Node.InnerText
                Next
            End If

            ' Only the first matching section is read. Later sections with the same name, such as
            ' those from a repeated Insert_ call, are ignored.
            If FindElement = True Then GoTo Next_step
        Next

Next_step:

        NodeOperation = Nothing
        Node = Nothing
        doc = Nothing

        If FindElement = False Then Return 0
        Return 1

PROC_ERR:
        Return -1

    End Function

    ''' <summary>
    ''' Scans sections named NodeUpdate in document order, ignoring case, and sets the text of the
    ''' first child named ElementUpdate it finds. A section lacking that child is passed over for
    ''' the next one with the same name.
    ''' </summary>
    Public Function Update_data(ByVal NodeUpdate As String, ByVal ElementUpdate As String, ByVal mNewVal As String) As Integer
        On Error GoTo PROC_ERR
        Dim NodeOperation As XmlNode
        Dim Node As XmlNode
        Dim NodeIndex As Integer = 0
        Dim ElementIndex As Integer = 0
        Dim FindElement As Boolean = False

        If System.IO.File.Exists(mXMLfile) = False Or NodeUpdate = "" Or ElementUpdate = "" Then Return 0
        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)
        For NodeIndex = 0 To doc.DocumentElement.ChildNodes.Count - 1

            NodeOperation = doc.DocumentElement.ChildNodes.Item(NodeIndex)

            If NodeOperation.LocalName.ToLower = NodeUpdate.ToLower Then

                For ElementIndex = 0 To NodeOperation.ChildNodes.Count - 1
                    Node = NodeOperation.ChildNodes.Item(ElementIndex)

                    If FindElement = False And Node.LocalName.ToLower = ElementUpdate.ToLower Then
                        ' The indexer looks the child up again by its exact name and returns the
                        ' first child element with that name. For unprefixed elements this is Node
                        ' itself.
                        NodeOperation(Node.LocalName).InnerText = mNewVal
                        FindElement = True
                        ' Jumping past both loops ends the search at the first hit.
                        GoTo Next_step
                    End If

                Next

            End If

            If FindElement = True Then GoTo Next_step
        Next

Next_step:

        ' With no match it returns 0 without saving, so the file is left unchanged.
        If FindElement = False Then Return 0
        doc.Save(mXMLfile)

        NodeOperation = Nothing
        Node = Nothing
        doc = Nothing

        Return 1

PROC_ERR:
        Return -1

    End Function

    ''' <summary>
    ''' Creates the file with three comments and an empty OPCLogger root, but only when it does not
    ''' yet exist. An existing file returns 2 and is left alone.
    ''' </summary>
    Public Function Create_XML() As Integer
        On Error GoTo PROC_ERR
        Dim xws As New XmlWriterSettings()
        xws.Indent = True
        xws.NewLineOnAttributes = True

        If System.IO.File.Exists(mXMLfile) = True Then Return 2

        Using xw As XmlWriter = XmlWriter.Create(mXMLfile, xws)
            xw.WriteComment("OPC Logger version 1.00D")
            ' DateString and TimeOfDay stamp the creation moment in the machine's current format.
            xw.WriteComment("Created on " & DateString & " " & TimeOfDay & "   Website:    Email: ")
            xw.WriteComment("Copyright (c) 2008 by Sample Automation Ltd.")
            xw.WriteStartElement("OPCLogger")
            xw.WriteEndElement()
        End Using

        xws = Nothing

        Return 1

PROC_ERR:
        Return -1

    End Function

    ''' <summary>
    ''' Unlike Create_XML, this always replaces the file. Any existing one is deleted and rewritten
    ''' with an empty Setting root, losing earlier sections.
    ''' </summary>
    Public Function Create_XMLsetting() As Integer
        On Error GoTo PROC_ERR
        Dim xws As New XmlWriterSettings()
        xws.Indent = True
        xws.NewLineOnAttributes = True

        If System.IO.File.Exists(mXMLfile) = True Then
            System.IO.File.Delete(mXMLfile)
        End If

        Using xw As XmlWriter = XmlWriter.Create(mXMLfile, xws)
            xw.WriteComment("OPC Logger version 2.90D")
            xw.WriteComment("Created on " & DateString & " " & TimeOfDay & "   Website:    Email: ")
            xw.WriteComment("Copyright (c) 2008 by Sample Automation Ltd.")
            xw.WriteStartElement("Setting")
            xw.WriteEndElement()
        End Using

        xws = Nothing

        Return 1

PROC_ERR:
        Return -1

    End Function

    ''' <summary>
    ''' Appends a LogSpace section with MinSpace and Active under the root. Numeric text under
    ''' MIN_DISKLIMIT returns 0, so "9.5" is refused and "10" accepted.
    ''' </summary>
    Public Function Insert_MinLogSpace(ByVal MinLogBytes As String, ByVal WarnEnable As Boolean) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, element, elementStatus As XmlElement

        ' Or evaluates both sides. CDbl therefore runs even when the file is missing, and
        ' non-numeric text raises an error that ends in -1 rather than 0.
        If System.IO.File.Exists(mXMLfile) = False Or CDbl(MinLogBytes) < MIN_DISKLIMIT Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)
        elementParent = doc.CreateElement("LogSpace")

        element = doc.CreateElement("MinSpace")
        elementStatus = doc.CreateElement("Active")
        element.InnerText = MinLogBytes
        ' CStr of a Boolean gives "True" or "False".
        elementStatus.InnerText = CStr(WarnEnable)

        elementParent.AppendChild(element)
        elementParent.AppendChild(elementStatus)

        ' Each call adds another section. Read_data only sees the first LogSpace, so a second call
        ' does not change what it returns.
        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element = Nothing
        elementStatus = Nothing
        doc = Nothing

        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Both folders must already exist, or the result is 0. The paths are stored as given in
    ''' Location and SQLLocation.
    ''' </summary>
    Public Function Insert_CSVLocation(ByVal CSVFolder As String, ByVal SQLFolder As String) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, element, element_sql As XmlElement

        If System.IO.File.Exists(mXMLfile) = False Or (System.IO.Directory.Exists(CSVFolder) = False Or System.IO.Directory.Exists(SQLFolder) = False) Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)
        elementParent = doc.CreateElement("CSVLogging")

        element = doc.CreateElement("Location")
        element_sql = doc.CreateElement("SQLLocation")
        element.InnerText = CSVFolder
        element_sql.InnerText = SQLFolder

        elementParent.AppendChild(element)
        elementParent.AppendChild(element_sql)

        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element = Nothing
        Return 1

PROC_ERR:
        doc = Nothing
        Return -1
    End Function

    ''' <summary>
    ''' Appends a LogMode section with three values. IntervalLog must be 1 to 60000 and ModeLog must
    ''' not be negative. Mode 1 gives OnChange TRUE and OnInterval FALSE, and mode 2 the reverse.
    ''' Any other mode, such as 0 or 3, still appends the three elements but leaves all of them
    ''' empty, including the interval.
    ''' </summary>
    Public Function Insert_LogMode(ByVal ModeLog As Integer, Optional ByVal IntervalLog As Integer = 100) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, element, element2, element3 As XmlElement

        If System.IO.File.Exists(mXMLfile) = False Or (IntervalLog < 1 Or IntervalLog > 60000) Or ModeLog < 0 Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)
        elementParent = doc.CreateElement("LogMode")

        element = doc.CreateElement("OnChange")
        element2 = doc.CreateElement("OnInterval")
        element3 = doc.CreateElement("Interval_Val")

        If ModeLog = 1 Then
            element.InnerText = "TRUE"
            element2.InnerText = "FALSE"
            element3.InnerText = IntervalLog.ToString
        ElseIf ModeLog = 2 Then
            element.InnerText = "FALSE"
            element2.InnerText = "TRUE"
            element3.InnerText = IntervalLog.ToString
        End If

        elementParent.AppendChild(element)
        elementParent.AppendChild(element2)
        elementParent.AppendChild(element3)

        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element = Nothing
        element2 = Nothing
        element3 = Nothing
        doc = Nothing

        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Performs no checks on the values. It appends an OPCServer section with the server name, node
    ''' name and active text, stored as given, after a marker comment.
    ''' </summary>
    Public Function Insert_OPCServer(ByVal OPCServerName As String, ByVal Nodename As String, ByVal OPCActive As String) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, elementActive As XmlElement
        Dim elementCom As XmlComment
        Dim element, element2 As XmlElement
        If System.IO.File.Exists(mXMLfile) = False Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)

        elementParent = doc.CreateElement("OPCServer")

        element = doc.CreateElement("OPCServerName")
        element2 = doc.CreateElement("NodeName")
        elementActive = doc.CreateElement("Active")
        elementCom = doc.CreateComment("************ OPC Server ****************")

        element.InnerText = OPCServerName
        element2.InnerText = Nodename
        elementActive.InnerText = OPCActive

        elementParent.AppendChild(element)
        elementParent.AppendChild(element2)
        elementParent.AppendChild(elementActive)

        ' The comment goes in first so it sits just above its section. Read_data never matches it
        ' because it matches element names only.
        doc.DocumentElement.AppendChild(elementCom)
        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element = Nothing
        element2 = Nothing
        doc = Nothing
        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Appends a Group section. Every value is stored as a string without validation.
    ''' </summary>
    Public Function Insert_OPCGroup(ByVal GroupName As String, ByVal UpdateRate As String, ByVal GroupActive As String, ByVal Description As String, ByVal DeadBand As String) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent As XmlElement
        Dim elementCom As XmlComment
        Dim Elementdeadband, element3 As XmlElement

        If System.IO.File.Exists(mXMLfile) = False Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)

        elementParent = doc.CreateElement("Group")

        Dim elementActive As XmlElement
        Dim element As XmlElement = doc.CreateElement("GroupName")
        Dim element2 As XmlElement = doc.CreateElement("UpdateRate")
        element3 = doc.CreateElement("Description")
        Elementdeadband = doc.CreateElement("DeadBand")
        elementActive = doc.CreateElement("GroupActive")
        elementCom = doc.CreateComment("************ OPC group ****************")

        element.InnerText = GroupName
        element2.InnerText = UpdateRate
        element3.InnerText = Description
        elementActive.InnerText = GroupActive
        Elementdeadband.InnerText = DeadBand

        ' The order GroupName, UpdateRate, Description, GroupActive, DeadBand fixes indexes 0 to 4
        ' in Read_data. This differs from the parameter order, where GroupActive comes before
        ' Description.
        elementParent.AppendChild(element)
        elementParent.AppendChild(element2)
        elementParent.AppendChild(element3)
        elementParent.AppendChild(elementActive)
        elementParent.AppendChild(Elementdeadband)

        doc.DocumentElement.AppendChild(elementCom)
        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element = Nothing
        element2 = Nothing
        element3 = Nothing
        elementActive = Nothing
        Elementdeadband = Nothing
        doc = Nothing

        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Appends one OPCTag section with a Name element for each non-empty entry of OPCTag.
    ''' </summary>
    Public Function Insert_OPCTag(ByVal OPCTag() As String) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, element As XmlElement
        Dim elementCom As XmlComment
        Dim index As Integer = 0
        If System.IO.File.Exists(mXMLfile) = False Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)

        elementParent = doc.CreateElement("OPCTag")

        elementCom = doc.CreateComment("************ OPC Tag ****************")
        ' UBound on an uninitialised array raises an error, giving -1. An array whose entries are
        ' all empty still adds an empty OPCTag section.
        For index = 0 To UBound(OPCTag)
            ' Empty entries are skipped, so Read_data positions need not match the input indexes.
            ' For example, {"a","","b"} yields Name elements a and b at 0 and 1.
            If OPCTag(index) <> "" Then
                element = doc.CreateElement("Name")
                element.InnerText = OPCTag(index)
                elementParent.AppendChild(element)
                element = Nothing
            End If
        Next

        doc.DocumentElement.AppendChild(elementCom)
        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        doc = Nothing
        elementCom = Nothing

        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Appends a Database section. The two flags are stored as "1" or "0", not as the
    ''' "True"/"False" text Insert_MinLogSpace writes.
    ''' </summary>
    Public Function Insert_Database(ByVal DBpath As String, ByVal Tablename As String, ByVal Tablecolumns As String, ByVal Auto_DBcreate As Boolean, ByVal Tablecol_create As Boolean) As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, element As XmlElement
        Dim elementCom As XmlComment
        Dim element2, element3, element4, element5 As XmlElement

        If System.IO.File.Exists(mXMLfile) = False Then Return 0
        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)

        elementParent = doc.CreateElement("Database")

        element2 = doc.CreateElement("DBpath")
        element3 = doc.CreateElement("Tablename")
        element4 = doc.CreateElement("TblColName")
        element = doc.CreateElement("DBcreate")
        element5 = doc.CreateElement("TblCreate")
        elementCom = doc.CreateComment("************ database setting ****************")

        element2.InnerText = DBpath
        element3.InnerText = Tablename
        element4.InnerText = Tablecolumns
        If Auto_DBcreate = True Then
            element.InnerText = "1"
        Else
            element.InnerText = "0"
        End If

        If Tablecol_create = True Then
            element5.InnerText = "1"
        Else
            element5.InnerText = "0"
        End If

        ' The child order DBpath, Tablename, TblColName, DBcreate, TblCreate sets the indexes that
        ' Read_data returns.
        elementParent.AppendChild(element2)
        elementParent.AppendChild(element3)
        elementParent.AppendChild(element4)
        elementParent.AppendChild(element)
        elementParent.AppendChild(element5)

        doc.DocumentElement.AppendChild(elementCom)
        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element2 = Nothing
        element3 = Nothing
        element4 = Nothing
        element5 = Nothing
        element = Nothing
        doc = Nothing
        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Appends an Operation section. CSVAfterImportOption is stored as its decimal text, and the
    ''' optional CSVCol defaults to an empty TblCSV element.
    ''' </summary>
    Public Function Insert_Operation(ByVal CSVpath As String, ByVal Backuppath As String, ByVal CSVAfterImportOption As Integer, Optional ByVal CSVCol As String = "") As Integer
        On Error GoTo PROC_ERR
        Dim elementParent, element As XmlElement
        Dim elementCom As XmlComment
        Dim element2, element3, element4 As XmlElement
        If System.IO.File.Exists(mXMLfile) = False Then Return 0

        Dim doc As New XmlDocument()

        doc.Load(mXMLfile)

        elementParent = doc.CreateElement("Operation")

        element = doc.CreateElement("CSVpath")
        element2 = doc.CreateElement("Backupfolder")
        element3 = doc.CreateElement("CSVoption")
        element4 = doc.CreateElement("TblCSV")
        elementCom = doc.CreateComment("************ operation setting ****************")

        element.InnerText = CSVpath
        element2.InnerText = Backuppath
        element3.InnerText = CStr(CSVAfterImportOption)
        element4.InnerText = CSVCol

        elementParent.AppendChild(element)
        elementParent.AppendChild(element2)
        elementParent.AppendChild(element3)
        elementParent.AppendChild(element4)

        doc.DocumentElement.AppendChild(elementCom)
        doc.DocumentElement.AppendChild(elementParent)

        doc.Save(mXMLfile)

        elementParent = Nothing
        element = Nothing
        element3 = Nothing
        doc = Nothing

        Return 1

PROC_ERR:
        doc = Nothing
        Return -1

    End Function

    ''' <summary>
    ''' Loads filename, not the configured file, and mirrors it into treeObj. Any load error is
    ''' swallowed and the tree is left as it was.
    ''' </summary>
    Private Sub DisplayXmlFile(ByVal filename As String, ByRef treeObj As TreeView)
        On Error GoTo PROC_ERR
        ' Create and load the XML document.
        Dim doc As New XmlDocument()
        ' Add all the nodes from the XML file.
        doc.Load(filename)

        ' The document node itself is passed, so a blank-labelled document entry is added first
        ' and the XML content sits below it. A failed fill skips the expand, and Expand then opens
        ' only the tree's first node one level.
        If DisplayXmlNode(doc, treeObj.Nodes) <> 1 Then Exit Sub
        ' Expand all the nodes.
        treeObj.Nodes(0).Expand()
        Exit Sub

PROC_ERR:

    End Sub

    ''' <summary>
    ''' Adds one TreeNode for xmlnode, then recurses over its children through FirstChild and
    ''' NextSibling, building a tree that mirrors the XML.
    ''' </summary>
    Private Function DisplayXmlNode(ByVal xmlnode As XmlNode, ByVal nodes As TreeNodeCollection) As Integer
        On Error GoTo PROC_ERR

        ' Get the node name.
        Dim nname As String = ""
        Dim xNode As XmlNode

        ' Built-in names such as #document, #text, #comment and #whitespace start with # and get a
        ' single-space label.
        If (xmlnode.Name.StartsWith("#")) Then
            nname = " "
        Else
            nname = xmlnode.Name
        End If

        ' The node is added before the type is checked, so comments and whitespace still appear,
        ' as blank entries. The Select only changes the label of text nodes.
        Dim newNode As TreeNode = nodes.Add(nname)
        ' Handle content based on node type.
        Select Case xmlnode.NodeType
            Case XmlNodeType.Element
                ' This invokes the recursive method to add
                ' contained data below.
            Case XmlNodeType.Text
                ' Add the String Data.
                newNode.Text = xmlnode.Value
            Case XmlNodeType.Comment
            Case XmlNodeType.Document
            Case XmlNodeType.DocumentType
            Case XmlNodeType.DocumentFragment
            Case XmlNodeType.Notation
            Case XmlNodeType.Whitespace
            Case XmlNodeType.SignificantWhitespace
            Case XmlNodeType.EndElement
            Case XmlNodeType.EndEntity
            Case XmlNodeType.XmlDeclaration
                ' Don't include these Node Types.
            Case Else
                ' Ignore...
        End Select

        ' Children are walked for every node type. Text and comment nodes have none, so recursion
        ' ends there.
        xNode = xmlnode.FirstChild

        While (Not xNode Is Nothing)
            ' The child's return value is ignored. An error inside a child is handled by that
            ' call's own PROC_ERR, so its siblings are still added.
            DisplayXmlNode(xNode, newNode.Nodes)
            xNode = xNode.NextSibling
        End While

        Return 1

PROC_ERR:
        Return -1

    End Function

End Class
