Imports System.Xml
''' <summary>
''' Application (XML file) Settings Library for Windows Form Developers
''' </summary>
''' <remarks>
''' <p>Stores <em>Application Settings</em> in easy to use and easy to read XML files, mapping properties of controls directly.</p>
'''<p>To Use:
'''Declare either a module wide or form wide (or anywhere really) variable:
''' <example>Dim appset as new clsAppSettings("AppSetting")</example>
''' Call DiskRead early in the apps life cycle:
'''<code>
'''Public appset As New clsAppSettings("AppSetting")
'''Public Sub Main(args as string())
'''   appset.DiskRead
''' </code>
''' 
''' The string parameter is optional, if not present, the default is the
''' <link>System.Windows.Forms.Application.ProductName</link> of the currently running program.
'''
''' Call SettingLoad in Form Load (or anywhere else in the code
'''from intializing Module Vars to Form Load to get values just stored:
'''<example>Dim appset as new clsAppSettings("AppSetting")
'''appset.SettingLoad("OptionSetting", "FastStart")
'''</example>
''' 
''' Call SettingSave somewhere in your code, perhaps in cmdOK_Click to write change to memory.
''' You can call this multipul times without hampering performance.
'''<example>appset.SettingSave("OptionSetting", "FastStart")
'''</example>
''' Call DiskWrite in Form Unload (or else where) to write the settings out to disk
'''<example>appset.DiskWrite</example>
'''<br/>
'''Two methods of saving elements of controls are given:
''' 
'''<example>appset.ControlLoadContained(Form1)
'''appset.ControlSaveContained(Form1)
'''</example>
''' Load or Save all controls in the controls "Control Collection", recursing into
''' controls that contain other controls, such as Panels. The normal (non Contained) proc's
''' load or save a single control.
''' 
''' Maintains XML files in the folders of System.Windows.Forms.Application.CommonAppDataPath
''' and System.Windows.Forms.Application.UserAppDataPath storing the information on disk.</p>
''' </remarks>
'''
Public Class clsAppSettings
#Region "Members"
    ''' <summary>
    ''' Backing store
    ''' </summary>
    ''' <remarks>Do not set  anymore, set indivudual settings at SettingSave()</remarks>
    Private _xmlMachine As XmlDocument
    ''' <summary>
    ''' Per-user document. The DiskRead and DiskWrite calls replace and save the whole document.
    ''' </summary>
    Private _xmlUser As XmlDocument

    ''' <summary>
    ''' Full paths, fixed in the constructor. With base name "AppSetting" the files are
    ''' AppSetting_Machine.xml and AppSetting_User.xml.
    ''' </summary>
    Private _strFileMachine As String
    Private _strFileUser As String

    ''' <summary>
    ''' Dirty flags. DiskWrite saves only the documents whose flag is set.
    ''' </summary>
    Private _bChangedUser As Boolean
    Private _bChangedMachine As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' An empty base name falls back to the running program's ProductName.
    ''' </summary>
    Sub New(Optional ByVal strFileBaseName As String = "")

        ' Create a new XmlDocument object.
        Dim strFolder As String
        Dim strFile As String
        Dim strXML As String

        If strFileBaseName = "" Then
            strFileBaseName = System.Windows.Forms.Application.ProductName
        End If

        _xmlUser = New XmlDocument
        _xmlMachine = New XmlDocument
        _bChangedUser = False
        _bChangedMachine = False


        ' The folder comes from what clsFileUtils.PathPart returns for CommonAppDataPath, not from
        ' CommonAppDataPath itself.
        strFolder = clsFileUtils.PathPart(System.Windows.Forms.Application.CommonAppDataPath, clsFileUtils.PathParts.Folder)
        strFile = strFileBaseName & "_Machine.xml"
        _strFileMachine = strFolder & "\" & strFile

        strFolder = clsFileUtils.PathPart(System.Windows.Forms.Application.UserAppDataPath, clsFileUtils.PathParts.Folder)
        strFile = strFileBaseName & "_User.xml"
        _strFileUser = strFolder & "\" & strFile


        'Set up uninited XML file
        ' Indentation is rumored to give a performance hit....
        strXML = ""
        ' This skeleton is only a starting point. DiskRead replaces it whenever a file exists.
        ' Whitespace between the elements is not kept, because PreserveWhitespace is off by
        ' default.
        strXML &= "<App> "
        strXML &= "   <Settings>"
        strXML &= "  </Settings>"
        strXML &= "   <Controls>"
        strXML &= "   </Controls>"
        strXML &= "</App>"
        _xmlUser.LoadXml(strXML)
        _xmlMachine.LoadXml(strXML)
    End Sub
#End Region
#Region "Settings"
    ''' <summary>
    ''' Returns strDefValue when either the Setting element or its Value child is missing.
    ''' </summary>
    Public Function SettingLoad(ByVal strName As String, Optional ByVal strDefValue As String = "", Optional ByVal bUser As Boolean = True) As [String]

        Dim strValue As String
        Dim node As XmlNode
        Dim childnode As XmlNode
        Dim xmlDoc As XmlDocument

        If bUser Then
            xmlDoc = _xmlUser
        Else
            xmlDoc = _xmlMachine
        End If
        node = xmlDoc.DocumentElement
        ' The name is placed inside single quotes in the XPath, so a name containing an apostrophe
        ' makes SelectSingleNode throw.
        childnode = node.SelectSingleNode("Settings/Setting[@Name='" & strName & "']")
        If Not (childnode Is Nothing) Then
            Dim xmlValueNode As XmlNode = childnode.SelectSingleNode("Value")
            If Not xmlValueNode Is Nothing Then
                strValue = xmlValueNode.InnerText
            Else
                strValue = strDefValue
            End If
        Else
            strValue = strDefValue
        End If
        Return strValue
    End Function
    Public Sub SettingSave(ByVal strName As String, ByVal strValue As String, Optional ByVal bUser As Boolean = True)
        Dim xmlChildNode As XmlNode
        Dim xmlNode As XmlNode
        Dim xmlDoc As XmlDocument
        If bUser Then
            xmlDoc = _xmlUser
            _bChangedUser = True
        Else
            xmlDoc = _xmlMachine
            _bChangedMachine = True
        End If
        xmlNode = xmlDoc.DocumentElement
        xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlNode, "Settings")
        xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlChildNode, "Setting", "Name", strName)
        xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlChildNode, "Value")
        xmlChildNode.InnerText = strValue
    End Sub
    ''' <summary>
    ''' A flag is cleared only after its Save succeeds. A failing Save throws and leaves the flag
    ''' set.
    ''' </summary>
    Public Sub DiskWrite()
        If _bChangedUser Then
            _xmlUser.Save(_strFileUser)
            _bChangedUser = False
        End If
        If _bChangedMachine Then
            _xmlMachine.Save(_strFileMachine)
            _bChangedMachine = False
        End If
    End Sub
    ''' <summary>
    ''' The flags are cleared first. A missing file leaves that document as it is in memory, and a
    ''' malformed file makes Load throw XmlException.
    ''' </summary>
    Public Sub DiskRead()
        _bChangedMachine = False
        _bChangedUser = False
        If System.IO.File.Exists(_strFileMachine) Then

            _xmlMachine.Load(_strFileMachine)

        End If
        If System.IO.File.Exists(_strFileUser) Then

            _xmlUser.Load(_strFileUser)

        End If

    End Sub

#End Region
#Region "Controls and XML"
    Public Sub ControlSave(ByVal ctlThis As System.Windows.Forms.Control, Optional ByVal bUser As Boolean = True)
        ControlSaveLoad(ctlThis, False, True, "", bUser)
    End Sub
    ''' <summary>
    ''' strDefault "" means a control with nothing stored gets the default. Nothing leaves the
    ''' control unchanged.
    ''' </summary>
    Public Sub ControlLoad(ByVal ctlThis As System.Windows.Forms.Control, Optional ByVal strDefault As String = "", Optional ByVal bUser As Boolean = True)
        ControlSaveLoad(ctlThis, False, False, strDefault, bUser)
    End Sub
    Public Sub ControlSaveContained(ByVal ctlThis As System.Windows.Forms.Control, Optional ByVal bUser As Boolean = True)
        ControlSaveLoad(ctlThis, True, True, "", bUser)
    End Sub
    Public Sub ControlLoadContained(ByVal ctlThis As System.Windows.Forms.Control, Optional ByVal strDefault As String = "", Optional ByVal bUser As Boolean = True)
        ControlSaveLoad(ctlThis, True, False, strDefault, bUser)
    End Sub
    ''' <summary>
    ''' bContained recurses. Otherwise one control is read or written under the key Form caption /
    ''' control Name.
    ''' </summary>
    Private Sub ControlSaveLoad(ByVal ctlThis As System.Windows.Forms.Control, ByVal bContained As Boolean, ByVal bSave As Boolean, Optional ByVal strDefault As String = "", Optional ByVal bUser As Boolean = True)

        Dim bNoDefault As Boolean
        Dim bPropertySupported As Boolean
        Dim strControlType As String
        Dim strPropertyValue As String
        Dim strControlName As String

        ' A control that has children is never stored itself, only its descendants. A form passed
        ' here is therefore skipped, and so is a NumericUpDown, which is reached through its child
        ' buttons instead.
        If bContained Then                     'Recurse through controls collection finding anything containing any controls, recursing
            'and processing those not.
            If ctlThis.Controls.Count > 0 Then
                Dim child As Control
                For Each child In ctlThis.Controls
                    If child.Controls.Count > 0 Then
                        ControlSaveLoad(child, True, bSave, strDefault, bUser)

                    Else
                        ControlSaveLoad(child, False, bSave, strDefault, bUser)

                    End If
                Next
            End If
        Else
            
            ' With no default, a control that has nothing stored is left untouched.
            If strDefault Is Nothing Then
                strDefault = ""
                bNoDefault = True
            Else
                bNoDefault = False
            End If
            bPropertySupported = True
            strControlType = ctlThis.GetType.ToString
            ' This inner button control of a NumericUpDown is swapped for its parent, so the value
            ' is kept under the NumericUpDown's name and type.
            If strControlType = "System.Windows.Forms.UpDownBase+UpDownButtons" Then
                ctlThis = ctlThis.Parent
                strControlType = ctlThis.GetType.ToString
            End If
            strControlName = ctlThis.Name
            
            ' The top-level control is treated as a Form whatever its actual class, because a
            ' derived form's type name is its own class name.
            If ctlThis Is ctlThis.TopLevelControl Then
                strControlType = "System.Windows.Forms.Form"
            End If
            
            ' Matching is on exact type names, so subclasses of these controls are skipped as
            ' unsupported.
            Select Case strControlType
                Case "System.Windows.Forms.ComboBox"
                    strPropertyValue = ctlThis.Text
                Case "System.Windows.Forms.TextBox"
                    strPropertyValue = ctlThis.Text
                Case "System.Windows.Forms.NumericUpDown"
                    strPropertyValue = ctlThis.Text

                Case "System.Windows.Forms.CheckBox"
                    ' Checkbox values are stored as numeric CheckState: 0 unchecked, 1 checked, 2
                    ' indeterminate. Defaults of "true" and "false" are mapped to match, and empty
                    ' means 0.
                    If String.Compare(strDefault, "true", True) = 0 Then
                        strDefault = "1"
                    ElseIf String.Compare(strDefault, "false", True) = 0 Or strDefault = "" Then
                        strDefault = "0"
                    End If
                    With DirectCast(ctlThis, CheckBox)
                        strPropertyValue = CStr(.CheckState)
                    End With

                ' Stored as "True" or "False". A "1" or "0" default still converts through CBool
                ' on load.
                Case "System.Windows.Forms.RadioButton"
                    If String.Compare(strDefault, "true", True) = 0 Then
                        strDefault = "1"
                    ElseIf String.Compare(strDefault, "false", True) = 0 Or strDefault = "" Then
                        strDefault = "0"
                    End If
                    With DirectCast(ctlThis, RadioButton)
                        strPropertyValue = CStr(.Checked)
                    End With
                Case "System.Windows.Forms.Form"
                    If strDefault = "" Then
                        strDefault = ""
                    End If
                    With DirectCast(ctlThis, Form)
                        ' For example "0|800|600" in Normal state, and just "2" when maximized.
                        ' Size is recorded only in Normal state.
                        strPropertyValue = CStr(.WindowState)
                        If .WindowState = FormWindowState.Normal Then
                            strPropertyValue = strPropertyValue & "|" & CStr(.Size.Width) & "|" & CStr(.Size.Height)
                        End If
                    End With

                Case "System.Windows.Forms.DateTimePicker"
                    If strDefault = "" Then
                        ' Default is checked, dated now. CStr and CDate use the current culture,
                        ' so a file written under another culture may not parse.
                        strDefault = "True|" & CStr(Now)
                    End If
                    With DirectCast(ctlThis, DateTimePicker)
                        strPropertyValue = CStr(.Checked)
                        strPropertyValue = strPropertyValue & "|" & CStr(.Value)
                    End With

                Case Else
                    bPropertySupported = False
            End Select


            If bPropertySupported Then
                Dim xmlDoc As XmlDocument
                Dim xmlNode As XmlNode
                Dim xmlChildNode As XmlNode
                Dim strForm As String
                Dim strControl As String
                Dim strPath As String

                If bUser Then
                    xmlDoc = _xmlUser
                    If bSave Then _bChangedUser = True
                Else
                    xmlDoc = _xmlMachine
                    If bSave Then _bChangedMachine = True
                End If

                ' Forms are keyed by caption Text, not Name, so changing a caption orphans its
                ' stored values. The control must sit on a Form, or this line throws.
                strForm = (DirectCast(ctlThis.TopLevelControl, Form).Text)
                strControl = ctlThis.Name

                xmlNode = xmlDoc.DocumentElement

                If bSave Then
                    xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlNode, "Controls")
                    xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlChildNode, "Form", "Name", strForm)
                    xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlChildNode, "Control", "Name", ctlThis.Name)
                    xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlChildNode, "Property", "Name", "Setting")
                    xmlChildNode = XMLChildOpenOrCreate(xmlDoc, xmlChildNode, "Value")
                    xmlChildNode.InnerText = strPropertyValue

                Else
                    ' Caption or name text containing an apostrophe breaks this XPath.
                    strPath = "Controls/Form[@Name='" & strForm & "']/Control[@Name='" & ctlThis.Name & "']/Property[@Name='Setting']/Value"
                    xmlChildNode = xmlNode.SelectSingleNode(strPath)
                    If (xmlChildNode Is Nothing) Then
                        strPropertyValue = strDefault
                    Else
                        ' A stored value is always applied, even when no default was given.
                        bNoDefault = False
                        strPropertyValue = xmlChildNode.InnerText
                    End If
                    xmlChildNode = Nothing

                    If Not bNoDefault Then
                        ' Conversion errors are swallowed, and the control keeps its current
                        ' state. For DateTimePicker, Value is set before Checked, so a bad date
                        ' also leaves Checked unchanged.
                        Try
                            Select Case strControlType
                                Case "System.Windows.Forms.ComboBox"
                                    ctlThis.Text = strPropertyValue
                                Case "System.Windows.Forms.TextBox"
                                    ctlThis.Text = strPropertyValue
                                Case "System.Windows.Forms.NumericUpDown"
                                    ctlThis.Text = strPropertyValue
                                Case "System.Windows.Forms.CheckBox"
                                    With DirectCast(ctlThis, CheckBox)
                                        .CheckState = CInt(strPropertyValue)
                                    End With
                                Case "System.Windows.Forms.RadioButton"
                                    With DirectCast(ctlThis, RadioButton)
                                        .Checked = CBool(strPropertyValue)
                                    End With
                                Case "System.Windows.Forms.DateTimePicker"
                                    Dim strData() As String
                                    With DirectCast(ctlThis, DateTimePicker)
                                        strData = Split(strPropertyValue, "|")
                                        If strData.Length = 1 Then
                                            If IsDate(strData(0)) Then
                                                .Value = CDate(strData(0))
                                            End If
                                        Else
                                            .Value = CDate(strData(1))
                                            .Checked = CBool(strData(0))
                                        End If
                                    End With
                                Case "System.Windows.Forms.Form"
                                    Dim strData() As String
                                    With DirectCast(ctlThis, Form)
                                        strData = Split(strPropertyValue, "|")
                                        If IsNumeric(strData(0)) Then 'the error case we don't add the delimiter and subsequent calls do not change the value
                                            Dim intState As FormWindowState
                                            intState = CInt(strData(0))
                                            ' A saved Minimized state is never restored, so the
                                            ' form cannot open minimized.
                                            If intState <> FormWindowState.Minimized Then .WindowState = intState
                                        End If
                                        ' Size is applied only when the value had all three parts,
                                        ' that is, it was saved in Normal state.
                                        If strData.GetLength(0) = 3 Then
                                            Dim sizeNew As New System.Drawing.Size
                                            sizeNew.Width = CInt(strData(1))
                                            sizeNew.Height = CInt(strData(2))
                                            .Size = sizeNew
                                        End If
                                    End With
                                Case Else
                                    'nothing
                            End Select
                        Catch ex As Exception

                        End Try
                    End If

                End If
            End If

        End If
    End Sub
#End Region
#Region "XML Helper Functions"
    ''' <summary>
    ''' Called only on newly created elements, so each element ends up with exactly one Name
    ''' attribute.
    ''' </summary>
    Private Sub XMLAttributeSet(ByVal xmlDoc As XmlDocument, ByVal xmlNode As XmlElement, ByVal strValue As String, Optional ByVal strName As String = "Name")
        Dim xmlAttr As XmlAttribute
        xmlAttr = xmlDoc.CreateAttribute("Name")
        xmlAttr.Value = strValue
        xmlNode.Attributes.Append(xmlAttr)
    End Sub
    ''' <summary>
    ''' Returns the first matching child or appends a new one. A value containing an apostrophe
    ''' breaks the XPath.
    ''' </summary>
    Private Function XMLChildOpenOrCreate(ByVal xmlDoc As XmlDocument, ByVal xmlNode As XmlElement, ByVal strChildName As String, Optional ByVal strIdName As String = "", Optional ByVal strIdValue As String = "") As XmlNode
        'This function only works for Attributes called "Name" tring to select siblings that have
        'other named attributes will fail unless you are selecting only one of them.
        Dim xmlChildNode As XmlNode
        If strIdName = "" Then
            xmlChildNode = xmlNode.SelectSingleNode(strChildName)
        Else
            xmlChildNode = xmlNode.SelectSingleNode(strChildName & "[@" & strIdName & "='" & strIdValue & "']")
        End If

        If xmlChildNode Is Nothing Then
            xmlChildNode = xmlDoc.CreateElement(strChildName)
            If strIdName <> "" Then
                XMLAttributeSet(xmlDoc, xmlChildNode, strIdValue, strIdName)
            End If
            xmlNode.AppendChild(xmlChildNode)
        End If
        Return xmlChildNode
    End Function
#End Region
End Class
