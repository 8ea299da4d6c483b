' Saves the state of a Windows Forms dialog to an XML file and puts it back later. SchreibeXML and
' LiesXML use a fixed path and visit only the form's direct children plus the pages of tab
' controls. SchreibeXML2 and LiesXML2 take a path and walk the whole control tree recursively
' through SchreibeXMLElement and LiesXMLElement; they also copy the rows of the
' aktuellerdialoginhalt table into the file and back. Handled controls become elements named after
' their type, carrying the control's Name and value as attributes, and reading finds controls by
' that Name within the current parent. The ...2 methods and HoleElementEigenschaft report status
' through the Fehlercode and Fehlermeldung of a cFehler passed by reference.
Imports System.Data
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports Microsoft.EntityFrameworkCore
Imports ValdaRex_statisch.Models

''' <summary>
''' Has no fields. The public methods each open their own writer, reader or database context, so
''' calls share nothing except the file layout: each reader expects the element and attribute names
''' that its writer counterpart emits.
''' </summary>
Public Class cXML

    ''' <summary>
    ''' Writes the form's direct children to a fixed file and goes down one level only, into the
    ''' pages of a TabControl. Controls inside group boxes or other containers are not visited, and
    ''' controls of other types produce no output.
    ''' </summary>
    Public Sub SchreibeXML(piForm As Form)

        ' Fixed target path. An exception from XmlWriter.Create, for example because the folder
        ' does not exist, reaches the caller, since this method has no Try.
        Dim strDateiPfad As String = "c:\temp\MeineOffizielleXML-Datei.xml"

        Dim xmlwrSettings As New XmlWriterSettings()
        ' Indentation with all attributes on one line keeps the file readable for people; it does
        ' not change what the readers parse.
        xmlwrSettings.Indent = True
        xmlwrSettings.NewLineOnAttributes = False

        ' Using disposes the writer even when an exception leaves the loop early, which releases
        ' the file handle.
        Using xmlwrQuelle As XmlWriter = XmlWriter.Create(strDateiPfad, xmlwrSettings)

            xmlwrQuelle.WriteStartDocument()

            ' Vorangestellte Passage in den XML-Dateikopf schreiben

            xmlwrQuelle.WriteStartElement("anwendung")
            ' The root element anwendung records the executing assembly's name and version.
            ' LiesXML passes over it; it only wraps the form element.
            xmlwrQuelle.WriteAttributeString("name", Assembly.GetExecutingAssembly().GetName().Name)
            xmlwrQuelle.WriteAttributeString("version", Assembly.GetExecutingAssembly().GetName().Version.ToString())

            xmlwrQuelle.WriteStartElement("form")
            ' LiesXML later looks this Name up in Application.OpenForms, so the form must carry
            ' the same Name when it is restored.
            xmlwrQuelle.WriteAttributeString("name", piForm.Name)

            ' Hier soll das "Formular auf Elemente hin durchsucht werden
            ' An dieser Stelle wird nur nach TabControl, TabPage, Textbox, Combobox, CheckBox und CheckedListBox gesucht
            ' es können noch andere Elemente hinzugefügt werden

            For Each child As Object In piForm.Controls


                ' child is typed Object, so member access such as child.Name below is late-bound
                ' and compiles only with Option Strict Off.
                If TypeOf (child) Is TabControl Then
                    xmlwrQuelle.WriteStartElement("tabcontrol")
                    xmlwrQuelle.WriteAttributeString("name", DirectCast(child, TabControl).Name.ToString())

                    ' Each TabPage becomes a tabpage element nested inside its tabcontrol element,
                    ' and only the page's direct children are written.
                    For Each tmpTabPage As Object In DirectCast(child, TabControl).TabPages
                        xmlwrQuelle.WriteStartElement("tabpage")
                        xmlwrQuelle.WriteAttributeString("name", tmpTabPage.Name)

                        For Each tmpChild As Object In tmpTabPage.controls
                            If TypeOf (tmpChild) Is TextBox Then

                                xmlwrQuelle.WriteStartElement("textbox")
                                xmlwrQuelle.WriteAttributeString("name", tmpChild.Name)
                                ' XmlWriter escapes quotes, ampersands and angle brackets inside
                                ' the attribute value, so the text can contain them.
                                xmlwrQuelle.WriteAttributeString("text", tmpChild.text)
                                xmlwrQuelle.WriteEndElement()

                            ElseIf TypeOf (tmpChild) Is ComboBox Then
                                xmlwrQuelle.WriteStartElement("combobox")
                                xmlwrQuelle.WriteAttributeString("name", tmpChild.Name)

                                ' Only SelectedIndex is stored, not the item text, so a restore
                                ' assumes the combo box holds the same items in the same order.
                                ' The value is -1 when nothing is selected.
                                xmlwrQuelle.WriteAttributeString("selectedids", (DirectCast(tmpChild, ComboBox).SelectedIndex.ToString()))

                                xmlwrQuelle.WriteEndElement()

                                ' Neu CheckBox
                            ElseIf TypeOf (tmpChild) Is CheckBox Then
                                xmlwrQuelle.WriteStartElement("checkbox")
                                xmlwrQuelle.WriteAttributeString("name", tmpChild.Name)

                                ' Checked is a Boolean passed where a String is expected. The
                                ' implicit conversion writes "True" or "False", which LiesXML
                                ' converts back to Boolean.
                                xmlwrQuelle.WriteAttributeString("checked", DirectCast(tmpChild, CheckBox).Checked)

                                xmlwrQuelle.WriteEndElement()

                                ' Neu Checklistbox
                            ElseIf TypeOf (tmpChild) Is CheckedListBox Then
                                ' Builds a comma-separated list of checked item indexes. For
                                ' example, items 0, 2 and 5 checked give "0,2,5," before the
                                ' trailing comma is cut.
                                Dim strSelectedIDs As String = ""
                                For Each row As Object In tmpChild.CheckedIndices
                                    strSelectedIDs &= DirectCast(row, Object).ToString() & ","
                                Next

                                ' Removes the trailing comma only when at least one index was
                                ' added. With nothing checked the attribute is written as an empty
                                ' string, which LiesXML treats as no selection.
                                If Len(strSelectedIDs) > 0 Then
                                    strSelectedIDs = Left(strSelectedIDs, Len(strSelectedIDs) - 1)
                                End If

                                xmlwrQuelle.WriteStartElement("checkedlistbox")
                                xmlwrQuelle.WriteAttributeString("name", tmpChild.Name)

                                xmlwrQuelle.WriteAttributeString("selectedids", strSelectedIDs)

                                xmlwrQuelle.WriteEndElement()

                            End If
                        Next
                        ' Closes the tabpage element; the WriteEndElement after the page loop
                        ' closes the tabcontrol element.
                        xmlwrQuelle.WriteEndElement()

                    Next
                    xmlwrQuelle.WriteEndElement()

                ElseIf TypeOf (child) Is TextBox Then
                    ' Top-level controls use the same element names as controls inside tab pages.
                    ' LiesXML therefore picks the parent only by whether a tabpage element is
                    ' currently open.
                    xmlwrQuelle.WriteStartElement("textbox")
                    xmlwrQuelle.WriteAttributeString("name", child.Name)

                    xmlwrQuelle.WriteAttributeString("text", child.text)

                    xmlwrQuelle.WriteEndElement()

                ElseIf TypeOf (child) Is ComboBox Then
                    xmlwrQuelle.WriteStartElement("combobox")
                    xmlwrQuelle.WriteAttributeString("name", child.Name)

                    xmlwrQuelle.WriteAttributeString("selectedids", (DirectCast(child, ComboBox).SelectedIndex.ToString()))

                    xmlwrQuelle.WriteEndElement()

                ElseIf TypeOf (child) Is CheckBox Then
                    xmlwrQuelle.WriteStartElement("checkbox")
                    xmlwrQuelle.WriteAttributeString("name", child.Name)

                    xmlwrQuelle.WriteAttributeString("checked", DirectCast(child, CheckBox).Checked)

                    xmlwrQuelle.WriteEndElement()

                ElseIf TypeOf (child) Is CheckedListBox Then

                    ' Same comma-joined index list as in the tab page branch, with the trailing
                    ' comma removed when it is not empty.
                    Dim strSelectedIDs As String = ""
                    For Each row As Object In child.CheckedIndices
                        strSelectedIDs &= DirectCast(row, Object).ToString() & ","
                    Next

                    If Len(strSelectedIDs) > 0 Then
                        strSelectedIDs = Left(strSelectedIDs, Len(strSelectedIDs) - 1)
                    End If
                    xmlwrQuelle.WriteStartElement("checkedlistbox")
                    xmlwrQuelle.WriteAttributeString("name", child.Name)

                    xmlwrQuelle.WriteAttributeString("selectedids", strSelectedIDs)

                    xmlwrQuelle.WriteEndElement()

                End If
            Next


            ' Closes form and then anwendung; WriteEndDocument then completes the document.
            xmlwrQuelle.WriteEndElement()

            xmlwrQuelle.WriteEndElement()
            xmlwrQuelle.WriteEndDocument()

            ' Explicit Close before End Using; the Dispose that follows has nothing left to flush.
            xmlwrQuelle.Close()

        End Using

    End Sub

    ''' <summary>
    ''' Reads the fixed file node by node and applies each control element to the matching control.
    ''' The current form, tab control and tab page are kept in locals that are set on their start
    ''' tags and cleared on their end tags. The target form is looked up in Application.OpenForms by
    ''' the saved name.
    ''' </summary>
    Public Sub LiesXML(piForm As Form)

        Dim strDateiPfad As String = "c:\temp\MeineOffizielleXML-Datei.xml"

        Dim strFormularName As String

        Dim xmlwrSettings As New XmlWriterSettings()
        xmlwrSettings.Indent = True
        xmlwrSettings.NewLineOnAttributes = False
        Dim objForm As Form = Nothing
        Dim objTabControl As TabControl = Nothing
        Dim objTabPage As TabPage = Nothing
        Dim strTabPageName As String
        Dim strTabControlName As String
        Dim objTextBox As TextBox
        Dim objCombobox As ComboBox
        Dim objCheckbox As CheckBox
        Dim objCheckedListBox As CheckedListBox
        Dim objGroupBox As GroupBox

        Dim reader As New XmlTextReader(strDateiPfad)
        ' With XmlResolver set to Nothing, the reader does not resolve external DTDs or entities
        ' referenced by the file.
        reader.XmlResolver = Nothing

        Try
            While (reader.Read())
                ' End tags reset the matching context variable. A control element that follows a
                ' closed tabpage is therefore looked up on the form again.
                If reader.NodeType = XmlNodeType.EndElement Then
                    Select Case reader.Name
                        Case "form"
                            objForm = Nothing
                        Case "tabcontrol"
                            objTabControl = Nothing
                        Case "tabpage"
                            objTabPage = Nothing
                        Case "groupbox"
                            objGroupBox = Nothing
                    End Select
                ElseIf reader.NodeType = XmlNodeType.Element Then
                    If reader.Name = "form" Then

                        ' Moving from the element to its next attribute lands on the first
                        ' attribute, which both writers emit as name. The lookup depends on name
                        ' staying first.
                        reader.MoveToNextAttribute()
                        strFormularName = reader.Value

                        ' OpenForms.Item(String) returns Nothing when no open form has that Name.
                        objForm = System.Windows.Forms.Application.OpenForms.Item(strFormularName)


                    ElseIf reader.Name = "tabcontrol" Then

                        reader.MoveToNextAttribute()
                        strTabControlName = reader.Value

                        ' Controls.Item(String) matches a direct child by Name, ignoring case, so
                        ' only tab controls placed directly on the form are found.
                        objTabControl = objForm.Controls.Item(strTabControlName)

                    ElseIf reader.Name = "tabpage" Then

                        reader.MoveToNextAttribute()
                        strTabPageName = reader.Value

                        ' Looks the page up by Name within the tab control from the enclosing
                        ' tabcontrol element.
                        objTabPage = objTabControl.TabPages.Item(strTabPageName)

                    ElseIf reader.Name = "textbox" Then

                        ' Attributes are handled in document order. The name case must run before
                        ' the text case so that objTextBox is set when the value is assigned, and
                        ' SchreibeXML writes them in that order.
                        If reader.AttributeCount > 0 Then
                            While reader.MoveToNextAttribute()
                                Select Case reader.Name
                                    Case "name"
                                        ' A textbox outside any tabpage is looked up on the form;
                                        ' otherwise it is looked up on the open page.
                                        If objTabPage Is Nothing Then
                                            objTextBox = objForm.Controls.Item(reader.Value)
                                        Else
                                            objTextBox = objTabPage.Controls.Item(reader.Value)
                                        End If
                                    Case "text"
                                        ' The attribute value is assigned as is; XmlTextReader has
                                        ' already resolved escaped characters.
                                        objTextBox.Text = reader.Value
                                End Select
                            End While
                        End If
                    ElseIf reader.Name = "combobox" Then

                        If reader.AttributeCount > 0 Then

                            While reader.MoveToNextAttribute()
                                Select Case reader.Name
                                    Case "name"
                                        If objTabPage Is Nothing Then
                                            objCombobox = objForm.Controls.Item(reader.Value)
                                        Else
                                            objCombobox = objTabPage.Controls.Item(reader.Value)
                                        End If
                                    Case "selectedids"
                                        ' The string attribute converts to Integer implicitly; -1
                                        ' clears the selection. An index at or above the item
                                        ' count throws, and with no Catch the exception reaches
                                        ' the caller after the Finally runs.
                                        objCombobox.selectedIndex = reader.Value
                                End Select
                            End While

                        End If
                    ElseIf reader.Name = "checkbox" Then

                        If reader.AttributeCount > 0 Then

                            While reader.MoveToNextAttribute()
                                Select Case reader.Name
                                    Case "name"
                                        If objTabPage Is Nothing Then
                                            objCheckbox = objForm.Controls.Item(reader.Value)
                                        Else
                                            objCheckbox = objTabPage.Controls.Item(reader.Value)
                                        End If
                                    Case "checked"
                                        ' "True" or "False" from the writer converts implicitly to
                                        ' Boolean; any other text throws InvalidCastException.
                                        objCheckbox.Checked = reader.Value
                                End Select
                            End While

                        End If
                    ElseIf reader.Name = "checkedlistbox" Then

                        If reader.AttributeCount > 0 Then
                            While reader.MoveToNextAttribute()
                                Select Case reader.Name
                                    Case "name"
                                        If objTabPage Is Nothing Then
                                            objCheckedListBox = objForm.Controls.Item(reader.Value)
                                        Else
                                            objCheckedListBox = objTabPage.Controls.Item(reader.Value)
                                        End If
                                    Case "selectedids"
                                        ' Können in einer Zeichenfolge  mehrere ids enthalten sein.
                                        ' Die IDs einer CheckboxList sind kommagetrennt. Wenn Selected=True,
                                        ' kommt die Id hinzu. Bei Selected=False wird die Id nicht aufgenommen.

                                        If reader.Value = "" Then

                                        Else
                                            ' Splits "0,2,5" into three strings; each converts to
                                            ' an item index and is checked. Indexes are only set
                                            ' and never cleared, so items already checked on the
                                            ' form that are not in the list stay checked.
                                            Dim objSIDS As String() = reader.Value.Split(",")
                                            For Each sid In objSIDS
                                                objCheckedListBox.SetItemChecked(sid, True)
                                            Next
                                        End If

                                End Select
                            End While
                        End If
                    End If
                End If
            End While
        Finally
            ' Runs whether the loop finishes or an exception escapes, and releases the file.
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Writes the form tree to piDateiPfad. After the form element it writes the rows of the
    ''' aktuellerdialoginhalt table inside datenbank/tabelle, all under anwendung. Any exception is
    ''' caught and reported in poFehler with code -1 and the exception message; code 0 means
    ''' success.
    ''' </summary>
    Public Sub SchreibeXML2(piForm As Form, piDateiPfad As String, ByRef poFehler As cFehler)

        Dim objLog As New cLoggen()

        Dim strDateiPfad As String = piDateiPfad

        Dim xmlwrSettings As XmlWriterSettings

        Try
            xmlwrSettings = New XmlWriterSettings()
            xmlwrSettings.Indent = True
            xmlwrSettings.NewLineOnAttributes = False

            ' Using sits inside the Try, so on failure the writer is disposed and the file
            ' released before the Catch sets poFehler.
            Using xmlwrQuelle As XmlWriter = XmlWriter.Create(strDateiPfad, xmlwrSettings)

                xmlwrQuelle.WriteStartDocument()

                ' Vorangestellte Passage in den XML-Dateikopf schreiben

                xmlwrQuelle.WriteStartElement("anwendung")
                xmlwrQuelle.WriteAttributeString("name", Assembly.GetExecutingAssembly().GetName().Name)
                xmlwrQuelle.WriteAttributeString("version", Assembly.GetExecutingAssembly().GetName().Version.ToString())

                ' The form Name is written here, and LiesXML2 later uses it to find or create the
                ' form.
                xmlwrQuelle.WriteStartElement("form")
                xmlwrQuelle.WriteAttributeString("name", piForm.Name)

                ' Hier soll das "Formular auf Elemente hin durchsucht werden
                ' An dieser Stelle wird nur nach GroupBox, TabControl, TabPage, Textbox, Combobox, CheckBox, CheckedListBox und Label gesucht
                ' es können noch andere Elemente hinzugefügt werden

                For Each child As Object In piForm.Controls
                    ' Each direct child goes through SchreibeXMLElement, which recurses into group
                    ' boxes, tab controls and tab pages. The Object is narrowed to Control
                    ' implicitly.
                    SchreibeXMLElement(xmlwrQuelle, child)
                Next

                ' Closes form before datenbank opens, so the table rows are siblings of form, not
                ' its children. In LiesXML2 the form-level LiesXMLElement call stops at this end
                ' tag and never sees the rows.
                xmlwrQuelle.WriteEndElement()

                xmlwrQuelle.WriteStartElement("datenbank")
                ' Fixed name attribute of the datenbank element. LiesXML2 does not check it.
                xmlwrQuelle.WriteAttributeString("name", "ZalleVanProgrammDB")

                xmlwrQuelle.WriteStartElement("tabelle")
                xmlwrQuelle.WriteAttributeString("name", "aktuellerdialoginhalt")
                ' Uses a new context for each call. ToArray loads every row before the first
                ' datensatz element is written.
                Using objContext As New ZalleVanProgrammContext()
                    For Each objAktDialoginhalt In objContext.Aktuellerdialoginhalts.ToArray
                        xmlwrQuelle.WriteStartElement("datensatz")
                        ' Non-string property values are converted to their string form implicitly
                        ' for the attribute.
                        xmlwrQuelle.WriteAttributeString("formularfeld_id", objAktDialoginhalt.FormularfeldId)
                        xmlwrQuelle.WriteAttributeString("formularfeld_name", objAktDialoginhalt.FormularfeldName)
                        ' Optional columns are written only when they have a value. On import a
                        ' missing attribute leaves that property of the new entity at its default.
                        If Not IsNothing(objAktDialoginhalt.FormularfeldwertId) Then
                            ' The IsNothing check above ensures .Value has a value here.
                            xmlwrQuelle.WriteAttributeString("formularfeldwert_id", objAktDialoginhalt.FormularfeldwertId.Value)
                        End If
                        If Not IsNothing(objAktDialoginhalt.FormularfeldwertWert) Then
                            xmlwrQuelle.WriteAttributeString("formularfeldwert_wert", objAktDialoginhalt.FormularfeldwertWert)
                        End If
                        xmlwrQuelle.WriteEndElement()
                    Next
                End Using

                ' Closes tabelle; the next two calls close datenbank and anwendung.
                xmlwrQuelle.WriteEndElement()

                xmlwrQuelle.WriteEndElement()

                xmlwrQuelle.WriteEndElement()
                xmlwrQuelle.WriteEndDocument()

                xmlwrQuelle.Close()

            End Using
        Catch ex As Exception
            ' Failure path: code -1 plus the exception text. Exit Sub skips the success values
            ' below.
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = String.Format("Beim Speichern der XML-Datei trat ein Fehler auf. Fehlermeldung: {0}", ex.Message)
            Exit Sub
        End Try

        ' Reached only when no exception occurred.
        poFehler.Fehlercode = 0
        poFehler.Fehlermeldung = "Das Speichern der XML-Datei war erfolgreich."
    End Sub


    ''' <summary>
    ''' Writes one control as an element. For containers it recurses so that the XML nesting mirrors
    ''' the control tree: groupbox and tabpage contain their Controls, and tabcontrol contains its
    ''' TabPages. Each element written here carries enabled and visible as "True" or "False". Labels
    ''' are written only when their Name starts with "lbl"; other unhandled types produce nothing.
    ''' </summary>
    Private Sub SchreibeXMLElement(piXMLWriter As XmlWriter, piControl As Control)

        If TypeOf (piControl) Is GroupBox Then
            piXMLWriter.WriteStartElement("groupbox")
            piXMLWriter.WriteAttributeString("name", piControl.Name)
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            ' Visible reports False when a parent is hidden, even if the control's own flag is
            ' True, so the saved value is the visibility in effect at save time.
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)

            ' Recursing through the GroupBox's own Controls keeps its children nested inside the
            ' groupbox element. LiesXMLElement depends on this to look them up on the group box.
            For Each child In DirectCast(piControl, GroupBox).Controls
                SchreibeXMLElement(piXMLWriter, child)
            Next

            piXMLWriter.WriteEndElement()


        ElseIf TypeOf (piControl) Is TabControl Then
            piXMLWriter.WriteStartElement("tabcontrol")
            piXMLWriter.WriteAttributeString("name", piControl.Name)
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)

            ' Pages are passed one by one. The TabPage branch below selects each page in turn
            ' before writing it.
            For Each tmpTabPage In DirectCast(piControl, TabControl).TabPages
                SchreibeXMLElement(piXMLWriter, tmpTabPage)
            Next

            piXMLWriter.WriteEndElement()


        ElseIf TypeOf (piControl) Is TabPage Then
            Dim xTabPage As TabPage
            xTabPage = piControl
            ' Controls on a tab page that is not selected report Visible False and would be saved
            ' as hidden. Showing and selecting the page first makes its children report their own
            ' flag. Afterwards the last page of each tab control is left selected.
            xTabPage.Visible = True
            CType(xTabPage.Parent, TabControl).SelectedTab = xTabPage
            piXMLWriter.WriteStartElement("tabpage")
            piXMLWriter.WriteAttributeString("name", piControl.Name)
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)

            For Each child In DirectCast(piControl, TabPage).Controls
                SchreibeXMLElement(piXMLWriter, child)
            Next

            piXMLWriter.WriteEndElement()

        ElseIf TypeOf (piControl) Is TextBox Then
            Dim xTextBox As TextBox
            xTextBox = piControl
            piXMLWriter.WriteStartElement("textbox")
            piXMLWriter.WriteAttributeString("name", piControl.Name)
            piXMLWriter.WriteAttributeString("text", piControl.Text)
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)
            piXMLWriter.WriteEndElement()

        ElseIf TypeOf (piControl) Is ComboBox Then
            Dim xComboBox As ComboBox
            xComboBox = piControl
            piXMLWriter.WriteStartElement("combobox")
            piXMLWriter.WriteAttributeString("name", piControl.Name)
            ' Only the index is saved, as in SchreibeXML; -1 stands for no selection.
            piXMLWriter.WriteAttributeString("selectedids", DirectCast(piControl, ComboBox).SelectedIndex.ToString())
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)
            piXMLWriter.WriteEndElement()

        ElseIf TypeOf (piControl) Is CheckBox Then

            piXMLWriter.WriteStartElement("checkbox")
            piXMLWriter.WriteAttributeString("name", piControl.Name)

            piXMLWriter.WriteAttributeString("checked", DirectCast(piControl, CheckBox).Checked)
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)
            piXMLWriter.WriteEndElement()

        ElseIf TypeOf (piControl) Is CheckedListBox Then

            Dim strSelectedIDs As String = ""
            ' Same comma-joined index list as in SchreibeXML; for example "1,3", with the trailing
            ' comma removed when the list is not empty.
            For Each row As Object In DirectCast(piControl, CheckedListBox).CheckedIndices
                strSelectedIDs &= DirectCast(row, Object).ToString() & ","
            Next

            If Len(strSelectedIDs) > 0 Then
                strSelectedIDs = Left(strSelectedIDs, Len(strSelectedIDs) - 1)
            End If

            piXMLWriter.WriteStartElement("checkedlistbox")
            piXMLWriter.WriteAttributeString("name", piControl.Name)

            piXMLWriter.WriteAttributeString("selectedids", strSelectedIDs)
            piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
            piXMLWriter.WriteAttributeString("visible", piControl.Visible)
            piXMLWriter.WriteEndElement()
        ElseIf TypeOf (piControl) Is Label Then
            ' Case-sensitive under the default Option Compare Binary. Labels whose Name does not
            ' start with "lbl" produce no element and keep their text on restore.
            If Microsoft.VisualBasic.Left(piControl.Name, 3) = "lbl" Then

                piXMLWriter.WriteStartElement("label")
                piXMLWriter.WriteAttributeString("name", piControl.Name)

                piXMLWriter.WriteAttributeString("text", piControl.Text)
                piXMLWriter.WriteAttributeString("enabled", piControl.Enabled)
                piXMLWriter.WriteAttributeString("visible", piControl.Visible)
                piXMLWriter.WriteEndElement()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes two passes over the file. The first pass finds each form element, finds that form
    ''' among the open forms or creates it, and hands the reader to LiesXMLElement to apply its
    ''' subtree. The second pass empties the aktuellerdialoginhalt table and inserts one row per
    ''' datensatz element. Errors are logged and returned in poFehler with code -1; code 0 means
    ''' success.
    ''' </summary>
    Public Sub LiesXML2(ByRef piForm As Form, piDateiPfad As String, ByRef poFehler As cFehler)

        Dim strDateiPfad = piDateiPfad

        Dim objLog As New cLoggen()

        Dim xmlwrSettings As XmlWriterSettings


        Try
            Dim strFormularName As String

            xmlwrSettings = New XmlWriterSettings()
            xmlwrSettings.Indent = True
            xmlwrSettings.NewLineOnAttributes = False
            Dim objForm As Form

            Using reader As New XmlTextReader(strDateiPfad)
                reader.XmlResolver = Nothing
                While (reader.Read())
                    If reader.NodeType = XmlNodeType.Element Then
                        If reader.Name = "form" Then

                            ' Depends on name being the form element's first attribute, as
                            ' SchreibeXML2 writes it.
                            reader.MoveToNextAttribute()
                            strFormularName = reader.Value

                            objForm = System.Windows.Forms.Application.OpenForms.Item(strFormularName)

                            If objForm Is Nothing Then
                                ' When the form is not open, the entry assembly's public types are
                                ' searched for a class whose simple Name equals the saved form
                                ' Name. If no type matches, FirstOrDefault gives Nothing,
                                ' CreateInstance throws, and the Catch below reports it.
                                Dim gefundenerTyp = Assembly.GetEntryAssembly().GetExportedTypes().FirstOrDefault(Function(x) x.Name = strFormularName)
                                ' Activator.CreateInstance needs a public parameterless
                                ' constructor; the Object result is narrowed to Form implicitly.
                                objForm = Activator.CreateInstance(gefundenerTyp)
                                ' Assigning MdiParent throws unless mdiHaupt is an MDI container.
                                objForm.MdiParent = mdiHaupt
                                objForm.Dock = DockStyle.Fill
                                ' Show runs before the values are applied, so the form's Load
                                ' handling happens first and LiesXMLElement then overwrites the
                                ' control values it set.
                                objForm.Show()
                            End If

                            ' Once the form element has been read, LiesXMLElement consumes every
                            ' node up to the form's end tag, and this loop continues after it.
                            LiesXMLElement(reader, objForm)
                        End If
                    End If
                End While
            End Using

            Using reader As New XmlTextReader(strDateiPfad)
                reader.XmlResolver = Nothing
                Using objContext As New ZalleVanProgrammContext()

                    ' Deletes all rows before the import. ExecuteSqlRaw runs at once, outside
                    ' change tracking, and nothing here undoes it if a later row fails.
                    objContext.Database.ExecuteSqlRaw("delete from aktuellerdialoginhalt")
                    While (reader.Read())

                        ' Bei einem Element ermitteln wir die Attribute des Elements, und holen uns aus dem jeweiligen Attribut die Information
                        ' und schreiben sie in die Variable.
                        If reader.NodeType = XmlNodeType.Element Then
                            ' This pass reads only datensatz elements; anwendung, form and control
                            ' elements are passed over.
                            If reader.Name = "datensatz" Then

                                If reader.AttributeCount > 0 Then
                                    Dim objAktd As New Aktuellerdialoginhalt
                                    While reader.MoveToNextAttribute()
                                        Select Case reader.Name
                                            Case "formularfeld_id"
                                                ' Attribute strings are assigned to the entity
                                                ' properties and converted implicitly where a
                                                ' property is not a String.
                                                objAktd.FormularfeldId = reader.Value
                                            Case "formularfeld_name"
                                                objAktd.FormularfeldName = reader.Value
                                            Case "formularfeldwert_id"
                                                objAktd.FormularfeldwertId = reader.Value
                                            Case "formularfeldwert_wert"
                                                objAktd.FormularfeldwertWert = reader.Value
                                        End Select
                                    End While
                                    objContext.Add(objAktd)
                                    ' SaveChanges after each row commits every insert on its own.
                                    ' With three datensatz elements and a failure on the third,
                                    ' the first two stay in the table.
                                    objContext.SaveChanges()
                                End If
                            End If
                        End If
                    End While
                End Using
            End Using

        Catch ex As Exception
            ' The same message is logged through objLog.Loggen and then returned in poFehler.
            objLog.Loggen(String.Format("Fehler beim Lesen der XML-Datei. Fehlermeldung: {0}", ex.Message), Nothing, "Info", Nothing, Nothing, False, 0)
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = String.Format("Fehler beim Lesen der XML-Datei. Fehlermeldung: {0}", ex.Message)
            Exit Sub
        End Try

        poFehler.Fehlercode = 0
        poFehler.Fehlermeldung = "Die XML-Datei konnte erfolgreich eingelesen werden."
    End Sub


    ''' <summary>
    ''' Recursive reader for one container's children. It reads the nodes after the container's
    ''' start tag and applies each control element to the child of piMutterObjekt with the same
    ''' Name, returning at the first end tag it meets. Container elements recurse with the found
    ''' control as the new parent, so each call consumes exactly one nesting level. Lookups use the
    ''' late-bound controls(...) or tabpages(...) on piMutterObjekt, which needs Option Strict Off
    ''' and lets one parameter stand for a form, group box, tab control or tab page.
    ''' </summary>
    Private Sub LiesXMLElement(piXMLReader As XmlTextReader, ByRef piMutterObjekt As Object)

        Dim objLog As New cLoggen()

        ' Prüfen, ob Muttertyp = Form
        ' Arbeit in üblicher Weise

        Dim objForm As Form


        If TypeOf piMutterObjekt Is Form Then
            objForm = piMutterObjekt
        ElseIf TypeOf piMutterObjekt Is TabControl Then
            Dim objTabControl As TabControl = piMutterObjekt
        ElseIf TypeOf piMutterObjekt Is TabPage Then
            Dim objTabPage As TabPage = piMutterObjekt
        ElseIf TypeOf piMutterObjekt Is GroupBox Then
            Dim objGroupBox As GroupBox = piMutterObjekt
        End If

        While (piXMLReader.Read())

            ' These locals are reset on every Read. An attribute missing from one element falls
            ' back to its default instead of taking the previous element's value.
            Dim objKind As String = Nothing
            Dim strText As String = Nothing
            Dim strVisible As String = Nothing
            Dim strEnabled As String = Nothing
            Dim strCheckedIDs As String = Nothing
            Dim strChecked As String = Nothing

            ' Bei einem Element ermitteln wir die Attribute des Elements, und holen uns aus dem jeweiligen Attribut die Information
            ' und schreiben sie in die Variable.

            If piXMLReader.NodeType = XmlNodeType.EndElement Then
                ' The first end tag met here belongs to the container this call was made for.
                ' Nested containers consume their own end tags in their recursive calls, and leaf
                ' controls are written as self-closing elements without end tags.
                Return
            End If

            If piXMLReader.Name = "tabcontrol" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If
                ' Gives Nothing when the parent has no direct child of that Name. A child of
                ' another type fails the implicit narrowing to TabControl with an
                ' InvalidCastException.
                Dim objTabControl As TabControl = piMutterObjekt.controls(objKind)

                ' TabControl finden und Eigenschaften setzen.
                If Not IsNothing(objTabControl) Then
                    ' "True" or "False" converts to Boolean implicitly; a missing attribute
                    ' defaults to True.
                    objTabControl.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objTabControl.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                    ' MoveToElement goes from the last attribute back to the element so that
                    ' IsEmptyElement can be read. A self-closing container has no end tag, and
                    ' recursing into it would consume the parent's end tag instead.
                    piXMLReader.MoveToElement()
                    If Not piXMLReader.IsEmptyElement Then LiesXMLElement(piXMLReader, objTabControl)
                Else
                    ' The subtree of a container not found on the form is skipped whole, so its
                    ' children are not applied to controls of the current parent.
                    UeberspringeElement(piXMLReader)
                End If


            ElseIf piXMLReader.Name = "tabpage" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While
                End If

                ' Pages are looked up in the TabPages collection of the TabControl that the
                ' tabcontrol branch passed as parent.
                Dim objTabPage As TabPage = piMutterObjekt.tabpages(objKind)

                If Not IsNothing(objTabPage) Then
                    ' TabPage finden und Eigenschaften setzen.
                    objTabPage.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objTabPage.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                    piXMLReader.MoveToElement()
                    If Not piXMLReader.IsEmptyElement Then LiesXMLElement(piXMLReader, objTabPage)
                Else
                    UeberspringeElement(piXMLReader)
                End If

            ElseIf piXMLReader.Name = "groupbox" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If

                ' Group boxes are direct children of the form, a tab page or another group box, so
                ' Controls of the parent finds them.
                Dim objGroupBox As GroupBox = piMutterObjekt.controls(objKind)

                If Not IsNothing(objGroupBox) Then
                    objGroupBox.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objGroupBox.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                    piXMLReader.MoveToElement()
                    If Not piXMLReader.IsEmptyElement Then LiesXMLElement(piXMLReader, objGroupBox)
                Else
                    UeberspringeElement(piXMLReader)
                End If

            ElseIf piXMLReader.Name = "textbox" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "text"
                                strText = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If

                ' A textbox element without a text attribute sets the box to an empty string.
                Dim objTextBox As TextBox = piMutterObjekt.controls(objKind)

                If Not IsNothing(objTextBox) Then

                    objTextBox.Text = If(Not strText Is Nothing, strText, "")
                    objTextBox.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objTextBox.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                End If

            ElseIf piXMLReader.Name = "combobox" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "selectedids"
                                strCheckedIDs = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If

                Dim objComboBox As ComboBox = piMutterObjekt.controls(objKind)

                If Not IsNothing(objComboBox) Then

                    ' A missing selectedids gives -1, which clears the selection. A saved index is
                    ' converted from the string and must be below the item count; otherwise the
                    ' exception reaches the Catch in LiesXML2.
                    objComboBox.SelectedIndex = If(Not strCheckedIDs Is Nothing, strCheckedIDs, -1)
                    objComboBox.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objComboBox.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)

                End If

            ElseIf piXMLReader.Name = "checkbox" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "checked"
                                strChecked = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If

                Dim objCheckBox As CheckBox = piMutterObjekt.controls(objKind)

                If Not IsNothing(objCheckBox) Then

                    ' A missing checked attribute means unchecked.
                    objCheckbox.Checked = If(Not strChecked Is Nothing, strChecked, False)
                    objCheckBox.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objCheckBox.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                End If

            ElseIf piXMLReader.Name = "checkedlistbox" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value
                            Case "selectedids"
                                strCheckedIDs = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If

                Dim objCheckedListBox As CheckedListBox = piMutterObjekt.controls(objKind)

                If Not IsNothing(objCheckedListBox) Then
                    ' strCheckedIDs is Nothing when the attribute is absent, and in Visual Basic
                    ' Nothing = "" is True, so an absent list and an empty list both check
                    ' nothing.
                    If strCheckedIDs = "" Then
                        ' CheckedListBox ist leer. Es ist also kein Eintrag selektiert worden.
                    Else
                        ' For example, "1,3" checks items 1 and 3; each piece converts to Integer
                        ' implicitly. Items not in the list keep their current check state.
                        Dim objSIDS As String() = strCheckedIDs.Split(",")
                        For Each sid In objSIDS
                            objCheckedListBox.SetItemChecked(sid, True)
                        Next
                    End If

                    objCheckedListBox.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objCheckedListBox.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                End If


            ElseIf piXMLReader.Name = "label" Then

                If piXMLReader.AttributeCount > 0 Then

                    While piXMLReader.MoveToNextAttribute()
                        Select Case piXMLReader.Name
                            Case "name"
                                objKind = piXMLReader.Value

                            Case "text"
                                strText = piXMLReader.Value
                            Case "visible"
                                strVisible = piXMLReader.Value
                            Case "enabled"
                                strEnabled = piXMLReader.Value
                        End Select
                    End While

                End If

                Dim objLabel As Label = piMutterObjekt.controls(objKind)

                If Not IsNothing(objLabel) Then

                    ' A label element without a text attribute sets the label's text to an empty
                    ' string.
                    objLabel.Text = If(Not strText Is Nothing, strText, "")
                    objLabel.Visible = If(Not strVisible Is Nothing, strVisible, True)
                    objLabel.Enabled = If(Not strEnabled Is Nothing, strEnabled, True)
                End If
            End If
        End While
    End Sub

    ' Moves the reader back to the current element and, unless it is self-closing, reads past its
    ' end tag so that its content is not applied to any control.
    Private Sub UeberspringeElement(piXMLReader As XmlTextReader)
        piXMLReader.MoveToElement()
        If piXMLReader.IsEmptyElement Then Return
        ' A start tag and its matching end tag share the same Depth, so the first EndElement at
        ' this depth closes the skipped element even when deeper elements of the same name are
        ' nested inside.
        Dim intTiefe As Integer = piXMLReader.Depth
        While piXMLReader.Read()
            If piXMLReader.NodeType = XmlNodeType.EndElement AndAlso piXMLReader.Depth = intTiefe Then Return
        End While
    End Sub

    ' Eine Bestimmte Eigenschaft eines Elements aus der XML-Datei auslesen
    Public Sub HoleElementEigenschaft(piDateiName As String, piElementName As String, piEigenschaftName As String, ByRef poRueckgabewert As String, ByRef poFehler As cFehler)

        ' Returns the first attribute named piEigenschaftName on the first element named
        ' piElementName in document order; later elements of that name are never examined. The
        ' codes are 0 for found, -3 for an element without that attribute, -2 for no such element
        ' and -1 for an exception.
        Dim strDateiPfad = piDateiName

        Dim objLog As New cLoggen()

        Dim xmlwrSettings As New XmlWriterSettings()
        xmlwrSettings.Indent = True
        xmlwrSettings.NewLineOnAttributes = False

        Try
            Using reader As New XmlTextReader(strDateiPfad)
                reader.XmlResolver = Nothing

                While (reader.Read())

                    If reader.NodeType = XmlNodeType.Element Then
                        ' The name comparison is exact and case-sensitive, and reader.Name
                        ' includes any namespace prefix.
                        If reader.Name = piElementName Then
                            If reader.AttributeCount > 0 Then
                                While reader.MoveToNextAttribute()
                                    If reader.Name = piEigenschaftName Then
                                        ' An attribute that is present but empty returns "" with
                                        ' code 0.
                                        poRueckgabewert = reader.Value
                                        poFehler.Fehlercode = 0
                                        poFehler.Fehlermeldung = String.Format("Für das Element {0} konnte die Eigenschaft {1} aus der XML-Datei ermittelt werden.", piElementName, piEigenschaftName)
                                        Exit Sub
                                    End If
                                End While
                            End If
                            ' Reached when the first matching element lacks the attribute. The
                            ' search stops here instead of trying later elements of the same name.
                            poRueckgabewert = Nothing
                            poFehler.Fehlercode = -3
                            poFehler.Fehlermeldung = String.Format("Für das Element {0} konnte die Eigenschaft {1} nicht aus der XML-Datei ermittelt werden. Die Eigenschaft {2} war nicht im Element {3} vorhanden oder sie war leer.", piElementName, piEigenschaftName, piEigenschaftName, piElementName)
                            Exit Sub
                        End If
                    End If
                End While
            End Using
        Catch ex As Exception
            ' A missing or malformed file ends here, with code -1 and the exception message.
            poRueckgabewert = Nothing
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = String.Format("Für das Element {0} konnte die Eigenschaft {1} nicht aus der XML-Datei ermittelt werden. Fehlermeldung: {2}", piElementName, piEigenschaftName, ex.Message)
            Exit Sub
        End Try

        ' Reached only after the whole document was read without finding an element of that name.
        poRueckgabewert = Nothing
        poFehler.Fehlercode = -2
        poFehler.Fehlermeldung = String.Format("Für das Element {0} konnte die Eigenschaft {1} nicht aus der XML-Datei ermittelt werden. Es war kein Element {2} vorhanden.", piElementName, piEigenschaftName, piElementName)

    End Sub

End Class
