' Stores application settings in an XML file laid out like an INI file: Section elements, each
' holding Key elements that carry Name and Value attributes. A constructor resolves the file path
' and loads the file once into m_xmlDocument. Every reader and writer then works on that in-memory
' document, and each delete or save writes the whole document back to XMLFileName at once. Lookups
' take the first Section whose Name matches, then scan that section's children by Name. The typed
' getters go through _GetSetting, which returns the NOTFOUND marker when the section or key is
' missing.
Imports System
Imports System.IO
imports System.Xml
imports System.Reflection

Public Class Settings

  Public CodeVersion As String = "v1.00.00"

  Private m_sXMLFileName As String
  Property XMLFileName() As String
    Get
      Return m_sXMLFileName
    End Get
    ' value here is the "right hand side" of a VB assignment statement
    '   i.e. x = 7  where 7 is "value"
    Set(ByVal value As String)
      ' Leading and trailing spaces are trimmed here, so both constructors and any caller
      ' assigning the path get a trimmed file name.
      m_sXMLFileName = value.Trim
    End Set
  End Property

  Private m_xmlDocument As XmlDocument

  ''' <summary>
  ''' The program's own folder, taken from the executing assembly's CodeBase (a file: URI, read as a
  ''' local path), so a bare file name resolves beside the program.
  ''' </summary>
  Private m_strCurrentDirectory = New System.IO.FileInfo(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath).DirectoryName

  ''' <summary>
  ''' Builds the path from the program folder and the application name, so AppName "Foo" gives
  ''' "&lt;program folder&gt;\Foo.xml", and loads that file.
  ''' </summary>
  Public Sub New(ByVal AppName As String)

    XMLFileName = m_strCurrentDirectory & "\" & AppName & ".xml"

    _OpenXMLFile()

  End Sub
  ''' <summary>
  ''' A SettingsFile containing any backslash is used exactly as given. Otherwise it is placed in
  ''' the program folder, so "a.xml" becomes "&lt;program folder&gt;\a.xml".
  ''' </summary>
  Public Sub New(ByVal AppName As String, ByVal SettingsFile As String)


    ' check if settingsfile has a path in it
    If SettingsFile.IndexOf("\") >= 0 Then
      XMLFileName = SettingsFile
    Else
      XMLFileName = m_strCurrentDirectory & "\" & SettingsFile
    End If

    _OpenXMLFile()

  End Sub

  ''' <summary>
  ''' Marker that _GetSetting returns for a missing section or key. A stored value that is literally
  ''' this text is also read as missing, so the getters return the default for it.
  ''' </summary>
  Private Const NOTFOUND As String = "<<nothing>>"


  ' Delete Key from section, if KeyName is blank, then delete section
  Public Sub DeleteKey(ByVal SectionName As String, ByVal KeyName As String)

    Dim nodeKey As XmlNode
    Dim nodeSection As XmlNode
    Dim nodeItem As XmlNode

    ' find section
    Dim xmlSections As XmlNodeList = m_xmlDocument.GetElementsByTagName("Section")
    ' Sections are matched anywhere in the document by tag name, and the first one whose Name
    ' equals SectionName wins. The comparison is case-sensitive.
    For Each nodeItem In xmlSections
      If nodeItem.Attributes("Name").Value = SectionName Then
        nodeSection = nodeItem
        Exit For
      End If
    Next

    ' The file is only saved when something was actually removed. An unknown section or key
    ' returns without touching the file.
    If (nodeSection Is Nothing) Then Exit Sub


    ' if KeyName is 0 length then delete the section
    If KeyName.Length = 0 Then
      ' An empty KeyName removes the whole section, but only as a direct child of the root
      ' element.
      m_xmlDocument.DocumentElement.RemoveChild(nodeSection)

    Else

      ' find key
      For Each nodeItem In nodeSection.ChildNodes
        If nodeItem.Attributes("Name").Value = KeyName Then
          nodeKey = nodeItem
          Exit For
        End If
      Next

      If (nodeKey Is Nothing) Then Exit Sub

      nodeSection.RemoveChild(nodeKey)

    End If

    ' The change is written to disk right away. Any exception from the save reaches the caller,
    ' unlike in _SaveSetting.
    m_xmlDocument.Save(XMLFileName)

    nodeKey = Nothing
    nodeSection = Nothing

  End Sub

  ' Delete section
  Public Sub DeleteSection(ByVal SectionName As String)

    ' get every section
    Dim xmlSections As XmlNodeList = m_xmlDocument.GetElementsByTagName("Section")

    Dim nodeSection As XmlNode
    Dim nodeItem As XmlNode
    For Each nodeItem In xmlSections
      If nodeItem.Attributes("Name").Value = SectionName Then
        nodeSection = nodeItem
        Exit For
      End If
    Next

    If (nodeSection Is Nothing) Then Exit Sub

    ' Removing through ParentNode works wherever the matched section sits in the tree.
    nodeSection.ParentNode.RemoveChild(nodeSection)
    m_xmlDocument.Save(XMLFileName)

    nodeSection = Nothing

  End Sub


  ' return array of section names
  Public Function GetSectionNames() As String()

    Dim strArray() As String
    Dim iCnt As Integer
    Dim nodeSection As XmlNode

    Dim xmlSections As XmlNodeList = m_xmlDocument.GetElementsByTagName("Section")

    If Not (xmlSections Is Nothing) Then

      ' With zero sections this ReDim creates an empty array. The names come back in document
      ' order.
      ReDim strArray(xmlSections.Count - 1)

      For Each nodeSection In xmlSections

        ' add to array
        strArray(iCnt) = nodeSection.Attributes("Name").Value
        iCnt += 1

      Next

    End If

    nodeSection = Nothing
    xmlSections = Nothing

    ' return array
    Return strArray

  End Function

  ' return every key name and value of a section
  Public Function GetSettingAll(ByVal SectionName As String) As String(,)

    Dim strArray(,) As String
    Dim iCnt As Integer


    ' find section
    Dim xmlSections As XmlNodeList = m_xmlDocument.GetElementsByTagName("Section")
    Dim nodeSection As XmlNode
    Dim nodeItem As XmlNode
    For Each nodeItem In xmlSections
      If nodeItem.Attributes("Name").Value = SectionName Then
        nodeSection = nodeItem
        Exit For
      End If
    Next

    Dim xmlKeys As XmlNodeList

    If Not (nodeSection Is Nothing) Then

      ' get every key
      xmlKeys = nodeSection.ChildNodes

      If Not (xmlKeys Is Nothing) Then

        ' Builds one row per child of the section. Column 0 holds Name and column 1 holds Value.
        ' If no section matches, the array is never sized and Nothing is returned.
        ReDim strArray(xmlKeys.Count - 1, 1)

        Dim nodekey As XmlNode
        For Each nodekey In xmlKeys

          ' add to array
          strArray(iCnt, 0) = nodekey.Attributes("Name").Value
          strArray(iCnt, 1) = nodekey.Attributes("Value").Value

          iCnt += 1

        Next

      End If

    End If

    xmlKeys = Nothing
    nodeSection = Nothing

    ' return array
    Return strArray

  End Function

  Public Function GetSettingInt(ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As Integer) As Integer

    Dim str As String = _GetSetting(SectionName, KeyName)

    Dim iresult As Integer

    ' A missing key returns DefaultValue. A stored value that CInt cannot convert, such as "abc",
    ' returns 0 instead.
    If str = NOTFOUND Then
      iresult = DefaultValue
    Else
      Try
        iresult = CInt(str)

      Catch
        iresult = 0
      End Try

    End If

    Return iresult

  End Function

  Public Function GetSettingStr(ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String

    Dim str As String = _GetSetting(SectionName, KeyName)

    If str = NOTFOUND Then
      str = DefaultValue
    End If
    Return str


  End Function

  Public Sub SaveSettingStr(ByVal SectionName As String, ByVal KeyName As String, ByVal Setting As String)
    _SaveSetting(SectionName, KeyName, Setting)
  End Sub

  Public Sub SaveSettingInt(ByVal SectionName As String, ByVal KeyName As String, ByVal Setting As Integer)
    ' The integer is stored as its CStr text, so 42 is saved as "42" and GetSettingInt reads it
    ' back.
    _SaveSetting(SectionName, KeyName, CStr(Setting))
  End Sub

  ''' <summary>
  ''' Shared lookup behind both getters. It returns the key's Value attribute, or NOTFOUND when
  ''' either the section or the key is absent.
  ''' </summary>
  Private Function _GetSetting(ByVal SectionName As String, ByVal KeyName As String) As String

    Dim strResult As String
    Dim nodeKey As XmlNode

    ' find section
    Dim xmlSections As XmlNodeList = m_xmlDocument.GetElementsByTagName("Section")

    Dim nodesection As XmlNode
    Dim nodeItem As XmlNode
    For Each nodeItem In xmlSections
      If nodeItem.Attributes("Name").Value = SectionName Then
        nodesection = nodeItem
        Exit For
      End If
    Next

    If (nodesection Is Nothing) Then

      strResult = NOTFOUND

    Else

      ' find key
      For Each nodeItem In nodesection.ChildNodes
        If nodeItem.Attributes("Name").Value = KeyName Then
          nodeKey = nodeItem
          Exit For
        End If
      Next

      If (nodeKey Is Nothing) Then
        strResult = NOTFOUND
      Else
        strResult = nodeKey.Attributes("Value").Value
      End If

    End If

    nodeKey = Nothing
    nodesection = Nothing

    Return strResult

  End Function

  Private Sub _OpenXMLFile()

    ' Any load failure is ignored, and the file is closed; the first save builds the root element
    ' if the document has none.
    Dim fih As XmlTextReader = Nothing
    Try
      fih = New XmlTextReader(XMLFileName)
      ' Clearing the resolver stops the reader from fetching external resources, such as a DTD,
      ' that the file refers to.
      fih.XmlResolver = Nothing
      m_xmlDocument = New XmlDocument
      m_xmlDocument.Load(fih)
      fih.Close()
      fih = Nothing
    Catch
      If Not (fih Is Nothing) Then fih.Close()
    End Try

  End Sub

  ''' <summary>
  ''' Creates the section and the key if they are missing, otherwise overwrites the key's Value, and
  ''' then saves the file. Errors during creation and saving are swallowed.
  ''' </summary>
  Private Sub _SaveSetting(ByVal SectionName As String, ByVal KeyName As String, ByVal Setting As String)

    ' check if the document is empty, put in xml declaration
    If m_xmlDocument.DocumentElement Is Nothing Then
      Try
        ' Gives an empty document an ApplicationSettings root, so sections created below have a
        ' DocumentElement to attach to.
        m_xmlDocument.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine & "<ApplicationSettings>" & vbNewLine & "</ApplicationSettings>")
      Catch
      End Try
    End If

    ' find section
    Dim xmlSections As XmlNodeList = m_xmlDocument.GetElementsByTagName("Section")

    Dim nodeSection As XmlNode
    Dim nodeItem As XmlNode
    For Each nodeItem In xmlSections
      If nodeItem.Attributes("Name").Value = SectionName Then
        nodeSection = nodeItem
        Exit For
      End If
    Next

    ' A new section is appended at the end of the root, so it is found by later lookups in this
    ' same session.
    If nodeSection Is Nothing Then
      Try
        nodeSection = m_xmlDocument.CreateNode(XmlNodeType.Element, "Section", "")
        Dim nodeattribute As XmlAttribute = m_xmlDocument.CreateAttribute("Name")
        nodeattribute.Value = SectionName
        nodeSection.Attributes.SetNamedItem(nodeattribute)
        m_xmlDocument.DocumentElement.AppendChild(nodeSection)
      Catch
      End Try
    End If

    ' find key
    Dim nodeKey As XmlNode
    For Each nodeItem In nodeSection.ChildNodes
      If nodeItem.Attributes("Name").Value = KeyName Then
        nodeKey = nodeItem
        Exit For
      End If
    Next

    ' New keys are appended after the existing ones. For an existing key, only the Value attribute
    ' is replaced and the Name stays as it was.
    If nodeKey Is Nothing Then

      Try
        nodeKey = m_xmlDocument.CreateNode(XmlNodeType.Element, "Key", "")
        Dim nodeattribute As XmlAttribute = m_xmlDocument.CreateAttribute("Name")
        nodeattribute.Value = KeyName
        nodeKey.Attributes.SetNamedItem(nodeattribute)
        nodeattribute = m_xmlDocument.CreateAttribute("Value")
        nodeattribute.Value = Setting
        nodeKey.Attributes.SetNamedItem(nodeattribute)
        nodeSection.AppendChild(nodeKey)
      Catch
      End Try

    Else
      ' update key
      nodeKey.Attributes("Value").Value = Setting
    End If

    Try
      ' Every save rewrites the whole file, so a batch of N settings writes the file N times.
      m_xmlDocument.Save(XMLFileName)
    Catch
    End Try

    ' tidy up
    nodeKey = Nothing
    nodeSection = Nothing

  End Sub


End Class
