Imports System.IO
Imports System.Xml
Imports System.Xml.XPath

Public Class XMLLog_engine

    ''' <summary>
    ''' Every method loads and saves this whole file on each call, so each entry reaches disk at
    ''' once.
    ''' </summary>
    Dim mXMLfile As String
    ''' <param name="xml_file">The xml filename</param>
    Sub New(ByVal xml_file As String)
        mXMLfile = ""
        mXMLfile = xml_file
    End Sub
    ''' <summary>
    ''' Read all data of a history
    ''' </summary>
    ''' <param name="NodeRead">The root node name as a string</param>
    ''' <param name="ElementVal">The value of elements in a root node as reference string</param>
    Function Read_data(ByVal NodeRead As String, ByRef ElementVal() As String) As Integer
        ' Returns 0 when the file is missing or NodeRead is empty, -1 on error, and otherwise 1,
        ' even when no node matched.
        On Error GoTo Err_handle

        Dim xml_doc As XmlDocument
        Dim xml_node As XmlNode
        Dim child_node As XmlNode
        Dim succeed As Integer
        Dim read_done As Boolean
        Dim No_node As Integer
        Dim No_Element As Integer

        succeed = 0
        'check file 
        If Not File.Exists(mXMLfile) Or NodeRead = "" Then
            Return succeed
        End If

        xml_doc = New XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities named in the file.
        xml_doc.XmlResolver = Nothing
        No_node = 0
        No_Element = 0
        read_done = False

        'load all data
        xml_doc.Load(mXMLfile)
        For No_node = 0 To xml_doc.DocumentElement.ChildNodes.Count - 1
            xml_node = xml_doc.DocumentElement.ChildNodes.Item(No_node)
            ' Only the first child of the root whose name matches, ignoring case, is read.
            If (xml_node.LocalName.ToLower = NodeRead.ToLower) And Not read_done Then
                read_done = True
                'retrieve the element value
                ReDim ElementVal(xml_node.ChildNodes.Count - 1)
                For No_Element = 0 To xml_node.ChildNodes.Count - 1
                    child_node = xml_node.ChildNodes.Item(No_Element)
                    ElementVal(No_Element) = child_node.InnerText
                Next
            End If
            If read_done Then
                Exit For
            End If
        Next
        xml_node = Nothing
        child_node = Nothing
        xml_doc = Nothing
        Return 1
Err_handle:
        Return -1
    End Function

    ''' <summary>
    ''' Update the file data with new data
    ''' </summary>
    ''' <param name="NodeUpdate">The root node name as a string</param>
    ''' <param name="ElementUpdate">The element to update</param>
    ''' <param name="mNewVal">New value to update</param>
    Function Update_data(ByVal NodeUpdate As String, ByVal ElementUpdate As String, ByVal mNewVal As String) As Integer
        On Error GoTo Err_handle

        Dim xml_doc As XmlDocument
        Dim xml_node As XmlNode
        Dim child_node As XmlNode
        Dim succeed As Integer
        Dim read_done As Boolean
        Dim No_node As Integer
        Dim No_Element As Integer

        succeed = 0
        'check file 
        If Not File.Exists(mXMLfile) Or NodeUpdate = "" Or ElementUpdate = "" Then
            Return succeed
        End If

        xml_doc = New XmlDocument
        xml_doc.XmlResolver = Nothing
        No_node = 0
        No_Element = 0
        read_done = False

        'load all data
        xml_doc.Load(mXMLfile)
        For No_node = 0 To xml_doc.DocumentElement.ChildNodes.Count - 1
            xml_node = xml_doc.DocumentElement.ChildNodes.Item(No_node)
            If (xml_node.LocalName.ToLower = NodeUpdate.ToLower) Then
                'retrieve the element value
                For No_Element = 0 To xml_node.ChildNodes.Count - 1
                    child_node = xml_node.ChildNodes.Item(No_Element)
                    ' Only the first matching element under the first matching node changes, and
                    ' later duplicates are left alone.
                    If Not read_done And (child_node.LocalName.ToLower = ElementUpdate.ToLower) Then
                        xml_node.Item(child_node.LocalName).InnerText = mNewVal
                        read_done = True
                        Exit For
                    End If
                Next
            End If
            If read_done Then
                Exit For
            End If
        Next
        ' The file is saved even when nothing matched.
        xml_doc.Save(mXMLfile)
        xml_node = Nothing
        child_node = Nothing
        xml_doc = Nothing
        Return 1
Err_handle:
        Return -1
    End Function
    ''' <summary>
    ''' Create the log file.
    ''' </summary>
    ''' <param name="LogTitle">Title of the root node as a string.</param>
    Function Create_LogFile(ByVal LogTitle As String, Optional ByVal OPCDescription As String = "") As Integer
        ' Returns 1 once written and -1 on error.
        On Error GoTo Err_handle

        Dim objSetting As New XmlWriterSettings
        Dim xwriter As XmlWriter
        objSetting.Indent = True
        objSetting.NewLineOnAttributes = True

        ' XmlWriter.Create overwrites an existing file, which is why callers check File.Exists
        ' first so the history is kept.
        xwriter = Xml.XmlWriter.Create(mXMLfile, objSetting)
        Using xwriter
            xwriter.WriteComment("Log file - " + LogTitle)
            If OPCDescription <> "" Then
                xwriter.WriteComment("Description : " & OPCDescription)
            End If
            xwriter.WriteComment("Created on " & DateString & " " & TimeOfDay & _
                                 "   Website:    Email: ")
            xwriter.WriteComment("Copyright (c) 2008 by Fabrikam Ltd & Contoso Group.")
            ' The empty History root is needed because Insert_LogHistory appends every entry under
            ' the document element.
            xwriter.WriteStartElement("History")
            xwriter.WriteEndElement()
        End Using

        objSetting = Nothing
        Return 1
Err_handle:
        Return -1
    End Function

    ''' <summary>
    ''' Insert an entry into the log file. 
    ''' </summary>
    ''' <param name="mDateTime">Insert a string of date-time to this variable as a time entry.</param>
    ''' <param name="mInfo">Insert a string of information to this variable as a log entry.</param>
    Function Insert_LogHistory(ByVal mDateTime As String, ByVal mInfo As String) As Integer
        On Error GoTo Err_handle

        Dim xml_file As XmlDocument
        Dim entry_time As XmlElement
        Dim entry_info As XmlElement
        Dim succeed As Integer

        succeed = 0
        ' With no file, nothing is logged and 0 is returned, so Create_LogFile must run first.
        If Not File.Exists(mXMLfile) Then
            Return succeed
        End If

        'load file
        xml_file = New XmlDocument
        xml_file.XmlResolver = Nothing
        xml_file.Load(mXMLfile)
        entry_time = xml_file.CreateElement("date_time")
        entry_info = xml_file.CreateElement("LogDetail")
        entry_time.InnerText = mDateTime
        entry_info.InnerText = mInfo
        ' Each entry nests the message inside the time element, as in
        ' <date_time>time<LogDetail>message</LogDetail></date_time>.
        entry_time.AppendChild(entry_info)
        xml_file.DocumentElement.AppendChild(entry_time)
        xml_file.Save(mXMLfile)
        entry_time = Nothing
        entry_info = Nothing
        xml_file = Nothing
        Return 1

Err_handle:
        xml_file = Nothing
        Return -1
    End Function

End Class
