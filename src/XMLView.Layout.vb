' Lays out a tree view on the left and a tab area holding a rich text box on the right, divided by
' a draggable splitter control, and fills a pop-up list of markup snippets. On resize the layout
' takes the tree width from pnlLWidth. Dragging spltrCenter moves only the splitter; when the
' mouse is released, the tree and tab area are resized around it, and pnlLWidth and frmWidth are
' stored for the next resize. The Dragging flag is set on mouse down and cleared on mouse up, and
' only while it is set do mouse moves shift the splitter. Scrolling, clicking the text, resizing
' and releasing the splitter all hide lstbxHints; TagHints fills that list and gives it focus.
Imports System.Threading.Thread
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Namespace XMLConverter
Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds the whole layout from the control's current size and the stored tree width. Every
    ''' position is derived from the tree's width, so the splitter and tab area always end up next
    ''' to it. Example: Width 800, Height 600, tree visible, pnlLWidth 200 gives a tree 200 wide,
    ''' TabXML at Left 203 and 595 wide, the splitter at 201, and a text box 588 wide and 530 tall.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Layout is skipped while the control is hidden, so sizes set during that time are only
        ' applied at the next resize that happens while it is visible.
        If Me.Visible = True Then

            '-----    reposition the tabs and panel when form is resized    -----
            Me.TabXML.Top = 0
            ' The tree, the tab area and the splitter all start at the top edge and take the
            ' control's full height, so they sit side by side in one row.
            Me.tvSchema.Top = 0
            Me.spltrCenter.Top = 0
            Me.tvSchema.Left = 0
            ' The tree's height is taken from the control's height, and the later height
            ' assignments then copy it from the tree.
            Me.tvSchema.Height = Me.Height
            ' The tab area has the same height as the tree, so both columns end level at the
            ' bottom.
            Me.TabXML.Height = Me.tvSchema.Height
            ' The tree width is taken from pnlLWidth, which is only updated when the splitter is
            ' released. Integer fields start at 0, so until pnlLWidth is given a value, this sets
            ' the tree to zero width. A hidden tree (text other than XML or XSD) gets 1 pixel.
            Me.tvSchema.Width = IIf(Me.tvSchema.Visible, pnlLWidth, 1)
            ' The text box is 70 pixels shorter than the column and starts 25 pixels down, which
            ' leaves room above it and below it inside the tab area. A control shorter than 70
            ' pixels would give a negative height here.
            Me.rchTextBox.Height = Me.tvSchema.Height - 70
            ' A fixed offset from the top of the tab area, independent of the control's height.
            Me.rchTextBox.Top = 25
            ' The 5 pixels subtracted here cover the 3-pixel gap before TabXML and a small margin
            ' on the right. With Width 800 and a tree 200 wide, TabXML is 595 wide.
            Me.TabXML.Width = Me.Width - Me.tvSchema.Width - 5
            ' The panel inside the tab area follows the tab width exactly, so it never sticks out
            ' past the tab area or leaves a strip uncovered.
            Me.pnlTabXML.Width = Me.TabXML.Width
            ' The text box is 7 pixels narrower than the tab area, which leaves a border inside
            ' it. Example: a TabXML width of 595 gives 588.
            Me.rchTextBox.Width = Me.TabXML.Width - 7
            ' The tab area starts 3 pixels right of the tree's edge, and the splitter fills the
            ' first part of that gap.
            Me.TabXML.Left = Me.tvSchema.Width + 3
            ' The splitter runs the full column height, so it can be grabbed anywhere along the
            ' divide.
            Me.spltrCenter.Height = Me.tvSchema.Height
            ' The splitter lands 2 pixels left of the tab area, which is the tree width plus 1.
            ' This matches the MouseUp handler, which sets the tree width to the splitter's Left
            ' minus 1, so a resize after a drag leaves the splitter where it was released.
            Me.spltrCenter.Left = Me.TabXML.Left - 2
            ' The hint list is hidden on every visible resize, because its position is not
            ' recalculated here.
            Me.lstbxHints.Visible = False

        End If
    End Sub
    ''' <summary>
    ''' Starts a drag. Until MouseUp clears the flag, mouse moves over the splitter shift it, but
    ''' the tree and tab area do not change.
    ''' </summary>
    Private Sub spltrCenter_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseDown
        Dragging = True
    End Sub
    ''' <summary>
    ''' Moves only the splitter, and only while Dragging is set; a plain hover has no effect.
    ''' </summary>
    Private Sub spltrCenter_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseMove
        If Dragging = True Then
            ' e.X is measured from the splitter's own left edge, so adding it shifts the splitter
            ' by the pointer's offset into it. Example: Left 200 with the pointer at X 15 gives
            ' Left 215. Nothing limits the position here; limits are applied only on release.
            spltrCenter.Left = spltrCenter.Left + e.X
        End If
    End Sub
    ''' <summary>
    ''' Finishes a drag. It keeps the splitter at least 20 pixels inside each edge of the control,
    ''' then resizes the tree and tab area around it and stores the widths that later resizes will
    ''' read.
    ''' </summary>
    Private Sub spltrCenter_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseUp
        '-----    stop dragging when mouse is released    -----
        Dragging = False
        ' Keeps the splitter off the right edge. Example: Width 800 with Left 790 gives 810 > 800,
        ' so Left becomes 780.
        If Me.spltrCenter.Left + 20 > Me.Width Then Me.spltrCenter.Left = Me.Width - 20
        ' Keeps the splitter off the left edge. Example: Left 10 gives -10 < 0, so Left becomes
        ' 20. On a control narrower than 40 pixels, this check runs after the right-edge check and
        ' wins.
        If Me.spltrCenter.Left - 20 < 0 Then Me.spltrCenter.Left = 20
        ' The tree ends 1 pixel before the splitter. This is the inverse of the resize rule that
        ' puts the splitter at the tree width plus 1. Example: Left 300 gives a tree 299 wide.
        Me.tvSchema.Width = Me.spltrCenter.Left - 1
        ' Uses the same formula as the resize layout. Example: Width 800 and a tree 299 wide give
        ' TabXML 496 wide.
        Me.TabXML.Width = Me.Width - Me.tvSchema.Width - 5
        ' Example: a tree 299 wide puts TabXML at 302. The resize layout would then put the
        ' splitter at 300, exactly where it was released.
        Me.TabXML.Left = Me.tvSchema.Width + 3
        ' The text box keeps its 7-pixel inset. Example: 496 gives 489.
        Me.rchTextBox.Width = Me.TabXML.Width - 7
        ' The hint list is hidden here too, as after a resize, because the text box has just moved
        ' or changed width.
        Me.lstbxHints.Visible = False
        ' The current width is recorded in frmWidth alongside the new tree width.
        Me.frmWidth = Me.Width
        ' Storing the tree width is what makes the drag last: the resize layout sets the tree
        ' width from pnlLWidth, so without this line the next resize would undo the drag.
        Me.pnlLWidth = Me.tvSchema.Width
    End Sub
    ''' <summary>
    ''' Hides the hint list as soon as the text scrolls vertically, since the list is not moved with
    ''' the text.
    ''' </summary>
    Private Sub rchTextBox_VScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles rchTextBox.VScroll  'what to do when the text box scrolls
        Me.lstbxHints.Visible = False
    End Sub
    ''' <summary>
    ''' Hides the hint list on horizontal scrolling, for the same reason as vertical scrolling.
    ''' </summary>
    Private Sub rchTextBox_HScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles rchTextBox.HScroll  'what to do when the text box scrolls
        Me.lstbxHints.Visible = False
    End Sub
    ''' <summary>
    ''' A click in the text hides the hint list. When the global flag is set, the click also opens a
    ''' modal dialog before normal editing carries on.
    ''' </summary>
    Private Sub rchTextBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rchTextBox.MouseDown
        Me.lstbxHints.Visible = False
        ' The flag is checked on every mouse down, so the dialog comes back at each click for as
        ' long as GlobModl.bConsoleAppExprd stays True.
        If GlobModl.bConsoleAppExprd = True Then
            ' A new dialog instance is made for each click and thrown away afterwards, so no state
            ' is kept between showings.
            Dim myDialog As New frmRegister
            With myDialog
                .curAppName = "XML Editor"
                ' The form number is passed as a string literal.
                .frmNumber = "48572"
                .frmHeight = 1024
                ' ShowDialog blocks this handler until the dialog closes, so the click does
                ' nothing more in the text box until then.
                .ShowDialog()
                ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it must
                ' be disposed explicitly here to free its window resources.
                .Dispose()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Fills lstbxHints with ready-made snippets, then shows the list, gives it focus and selects
    ''' the first entry. The list is never cleared first, so each call adds another full set of
    ''' items after any that are already there.
    ''' </summary>
    Private Sub TagHints()
        With Me.lstbxHints
            ' The entries are grouped: declarations and processing instructions starting with "<!"
            ' and "<?" come first, then element tags in alphabetical order, then the xsl:
            ' instructions.
            .Items.Add("<!-- comments -->")
            ' VB string literals have no escape sequences, so "\n" here stays as a literal
            ' backslash and n in the list. InsertHint2Text turns it into a line feed in the text.
            .Items.Add("<![CDATA[\nany characters (including markup)\n]]>")
            .Items.Add("<![IGNORE[\nmarkup declarations\n]]>")
            .Items.Add("<![INCLUDE[\nmarkup declarations\n]]>")
            ' The ATTLIST entries each show one attribute type with one default form (#REQUIRED,
            ' #IMPLIED or #FIXED with a quoted value), so choosing one gives a complete
            ' declaration to edit.
            .Items.Add("<!ATTLIST element_name attribute_name (choice_1|choice_2) #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name attribute_type default_value>")
            ' In VB, a doubled quote inside a literal gives one quote character, so this entry
            ' reads #FIXED "default_value" in the list.
            .Items.Add("<!ATTLIST element_name attribute_name CDATA #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name CDATA #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name CDATA #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name (choice_1|choice_2) #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name (choice_1|choice_2) #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITIES #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITIES #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITIES #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITY #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITY #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ENTITY #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name ID #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name ID #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREF #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name IDREF #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREF #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREFS #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name IDREFS #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name IDREFS #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKEN #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKEN #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKEN #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKENS #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKENS #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name NMTOKENS #REQUIRED>")
            .Items.Add("<!ATTLIST element_name attribute_name NOTATION (choice_1|choice_2) #FIXED ""default_value"">")
            .Items.Add("<!ATTLIST element_name attribute_name NOTATION (choice_1|choice_2) #IMPLIED>")
            .Items.Add("<!ATTLIST element_name attribute_name NOTATION (choice_1|choice_2) #REQUIRED>")
            ' Public DOCTYPE entries carry both the public identifier and the system URI, inside
            ' doubled quotes, so they appear as complete declarations.
            .Items.Add("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Frameset//EN"" ""http://www.w3.org/TR/html4/frameset.dtd"">")
            .Items.Add("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
            .Items.Add("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">")
            .Items.Add("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Frameset//EN"" ""DTD/xhtml1-frameset.dtd"">")
            .Items.Add("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""DTD/xhtml1-strict.dtd"">")
            .Items.Add("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""DTD/xhtml1-transitional.dtd"">")
            .Items.Add("<!DOCTYPE root_element [\ninsert DTD here\n]>")
            .Items.Add("<!DOCTYPE root_element PUBLIC ""DTD_name"" ""DTD_location"">")
            .Items.Add("<!DOCTYPE root_element SYSTEM ""DTD_location"">")
            ' ELEMENT entries cover the main content models: text only, ANY, EMPTY, mixed content,
            ' sequence, choice, and the ?, * and + occurrence markers.
            .Items.Add("<!ELEMENT name (#PCDATA)>")
            .Items.Add("<!ELEMENT name ANY>")
            .Items.Add("<!ELEMENT name EMPTY>")
            .Items.Add("<!ELEMENT parent_name (#PCDATA|child_name_1)*>")
            .Items.Add("<!ELEMENT parent_name (child_name)>")
            .Items.Add("<!ELEMENT parent_name (child_name*)>")
            .Items.Add("<!ELEMENT parent_name (child_name?)>")
            .Items.Add("<!ELEMENT parent_name (child_name_1,child_name_2,child_name_3)>")
            .Items.Add("<!ELEMENT parent_name (child_name_1|child_name_2)>")
            .Items.Add("<!ELEMENT parent_name (child_name+)>")
            ' The "%" form declares a parameter entity; the entries without it declare general
            ' entities, with or without NDATA.
            .Items.Add("<!ENTITY % entity_name ""entity_value"">")
            .Items.Add("<!ENTITY % entity_name PUBLIC ""public_ID"" ""URI"">")
            .Items.Add("<!ENTITY % entity_name SYSTEM ""URI"">")
            .Items.Add("<!ENTITY entity_name ""replacement text"">")
            .Items.Add("<!ENTITY entity_name PUBLIC ""public_ID"" ""URI"" NDATA notation_type>")
            .Items.Add("<!ENTITY entity_name PUBLIC ""public_ID"" ""URI"">")
            .Items.Add("<!ENTITY entity_name SYSTEM ""URI"" NDATA notation_type>")
            .Items.Add("<!ENTITY entity_name SYSTEM ""URI"">")
            .Items.Add("<!NOTATION name PUBLIC ""public_ID"" ""URI"">")
            .Items.Add("<!NOTATION name SYSTEM ""URI"">")
            .Items.Add("<?PI-target ?>")
            ' Empty attribute values appear as "" because each quote is doubled, for example
            ' version="" in the list.
            .Items.Add("<?xml version="""" ?>")
            .Items.Add("<?xml version="""" encoding="""" standalone="""" ?>")
            ' From here on, most tags are offered in pairs of an opening and closing tag, so an
            ' inserted snippet is already balanced.
            .Items.Add("<a></a>")
            .Items.Add("<abbr></abbr>")
            .Items.Add("<acronym></acronym>")
            .Items.Add("<address></address>")
            .Items.Add("<all id="""" maxOccurs="""" minOccurs=""""></all>")
            .Items.Add("<all></all>")
            .Items.Add("<annotation id=""""></annotation>")
            .Items.Add("<annotation></annotation>")
            .Items.Add("<any id="""" maxOccurs="""" minOccurs="""" namespace="""" processContents=""""></any>")
            .Items.Add("<any></any>")
            .Items.Add("<anyAttribute id="""" namespace="""" processContents=""""></anyAttribute>")
            .Items.Add("<anyAttribute></anyAttribute>")
            .Items.Add("<appinfo source=""""></appinfo>")
            .Items.Add("<appinfo></appinfo>")
            ' Empty HTML elements come in two forms: a lowercase self-closed tag ending in " />"
            ' and an uppercase form with no closing slash.
            .Items.Add("<area shape="""" alt="""" />")
            .Items.Add("<AREA SHAPE="""" ALT="""">")
            .Items.Add("<attribute default="""" fixed="""" form="""" id="""" name="""" ref="""" type="""" use=""""></attribute>")
            .Items.Add("<attribute></attribute>")
            .Items.Add("<attributeGroup id="""" name="""" ref=""""></attributeGroup>")
            .Items.Add("<attributeGroup ref=""""></attributeGroup>")
            .Items.Add("<b></b>")
            .Items.Add("<base href="""" />")
            .Items.Add("<BASE HREF="""">")
            .Items.Add("<bdo dir=""""></bdo>")
            .Items.Add("<big></big>")
            .Items.Add("<blockquote></blockquote>")
            .Items.Add("<body></body>")
            .Items.Add("<br />")
            .Items.Add("<BR>")
            .Items.Add("<button type=""""></button>")
            .Items.Add("<caption></caption>")
            .Items.Add("<choice id="""" maxOccurs="""" minOccurs=""""></choice>")
            .Items.Add("<choice></choice>")
            .Items.Add("<cite></cite>")
            .Items.Add("<code></code>")
            .Items.Add("<col span="""" />")
            .Items.Add("<COL SPAN="""">")
            .Items.Add("<COLGROUP SPAN=""""></COLGROUP>")
            .Items.Add("<colgroup span=""1""></colgroup>")
            .Items.Add("<complexContent id="""" mixed=""""></complexContent>")
            .Items.Add("<complexContent></complexContent>")
            .Items.Add("<complexType abstract="""" block="""" final="""" id="""" mixed="""" name=""""></complexType>")
            .Items.Add("<complexType></complexType>")
            .Items.Add("<dd></dd>")
            .Items.Add("<del></del>")
            .Items.Add("<dfn></dfn>")
            .Items.Add("<div></div>")
            .Items.Add("<dl></dl>")
            .Items.Add("<documentation source="""" xml:lang=""""></documentation>")
            .Items.Add("<documentation></documentation>")
            .Items.Add("<dt></dt>")
            .Items.Add("<duration id="""" value="""" fixed=""""></duration>")
            .Items.Add("<duration value=""""></duration>")
            ' Schema elements usually come in two entries: one with every attribute listed empty,
            ' and a short form, so the user can choose how much to fill in.
            .Items.Add("<element abstract="""" block="""" default="""" final="""" fixed="""" form="""" id="""" maxOccurs="""" minOccurs="""" name="""" nillable="""" ref="""" substitutionGroup="""" type=""""></element>")
            .Items.Add("<element></element>")
            .Items.Add("<em></em>")
            .Items.Add("<encoding id="""" value="""" fixed=""""></encoding>")
            .Items.Add("<encoding value=""""></encoding>")
            .Items.Add("<enumeration id="""" value="""" fixed=""""></enumeration>")
            .Items.Add("<enumeration value=""""></enumeration>")
            .Items.Add("<extension base="""" id=""""></extension>")
            .Items.Add("<extension base=""""></extension>")
            .Items.Add("<field id="""" xpath=""""></field>")
            .Items.Add("<field xpath=""""></field>")
            .Items.Add("<fieldset></fieldset>")
            .Items.Add("<form action="""" method=""""></form>")
            .Items.Add("<frame frameborder="""" scrolling="""" />")
            .Items.Add("<FRAME FRAMEBORDER="""" SCROLLING="""">")
            .Items.Add("<frameset></frameset>")
            .Items.Add("<group name=""""></group>")
            .Items.Add("<h1></h1>")
            .Items.Add("<h2></h2>")
            .Items.Add("<h3></h3>")
            .Items.Add("<h4></h4>")
            .Items.Add("<h5></h5>")
            .Items.Add("<h6></h6>")
            .Items.Add("<head></head>")
            .Items.Add("<hr />")
            .Items.Add("<HR>")
            ' This XHTML root entry carries its namespace and language attributes already filled
            ' in, unlike the empty attribute values used elsewhere.
            .Items.Add("<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""en"" lang=""en""></html>")
            .Items.Add("<HTML></HTML>")
            .Items.Add("<i></i>")
            .Items.Add("<iframe frameborder="""" scrolling=""""></iframe>")
            .Items.Add("<img src="""" alt="""" />")
            .Items.Add("<IMG SRC="""" ALT="""">")
            .Items.Add("<import id="""" namespace="""" schemaLocation=""""></import>")
            .Items.Add("<import></import>")
            .Items.Add("<include id="""" schemaLocation=""""></include>")
            .Items.Add("<include schemaLocation=""""></include>")
            .Items.Add("<input type="""" />")
            .Items.Add("<INPUT TYPE="""">")
            .Items.Add("<ins></ins>")
            .Items.Add("<kbd></kbd>")
            .Items.Add("<key id="""" name=""""></key>")
            .Items.Add("<key name=""""></key>")
            .Items.Add("<keyref id="""" name="""" refer=""""></keyref>")
            .Items.Add("<keyref name="""" refer=""""></keyref>")
            .Items.Add("<label></label>")
            .Items.Add("<legend></legend>")
            .Items.Add("<length id="""" value="""" fixed=""""></length>")
            .Items.Add("<length value=""""></length>")
            .Items.Add("<li></li>")
            .Items.Add("<link></link>")
            .Items.Add("<list id="""" itemType=""""></list>")
            .Items.Add("<list></list>")
            .Items.Add("<map id="""" name=""""></map>")
            .Items.Add("<MAP NAME=""""></MAP>")
            .Items.Add("<maxExclusive id="""" value="""" fixed=""""></maxExclusive>")
            .Items.Add("<maxExclusive value=""""></maxExclusive>")
            .Items.Add("<maxInclusive id="""" value="""" fixed=""""></maxInclusive>")
            .Items.Add("<maxInclusive value=""""></maxInclusive>")
            .Items.Add("<maxLength id="""" value="""" fixed=""""></maxLength>")
            .Items.Add("<maxLength value=""""></maxLength>")
            .Items.Add("<meta content="""" />")
            .Items.Add("<META CONTENT="""">")
            .Items.Add("<minExclusive id="""" value="""" fixed=""""></minExclusive>")
            .Items.Add("<minExclusive value=""""></minExclusive>")
            .Items.Add("<minInclusive id="""" value="""" fixed=""""></minInclusive>")
            .Items.Add("<minInclusive value=""""></minInclusive>")
            .Items.Add("<minLength id="""" value="""" fixed=""""></minLength>")
            .Items.Add("<minLength value=""""></minLength>")
            .Items.Add("<noframes></noframes>")
            .Items.Add("<noscript></noscript>")
            .Items.Add("<notation id="""" name="""" public="""" system=""""></notation>")
            .Items.Add("<notation name="""" public=""""></notation>")
            .Items.Add("<object></object>")
            .Items.Add("<ol></ol>")
            .Items.Add("<optgroup></optgroup>")
            .Items.Add("<option></option>")
            .Items.Add("<p></p>")
            .Items.Add("<param id="""" name="""" valuetype="""" />")
            .Items.Add("<PARAM NAME="""" VALUETYPE="""">")
            .Items.Add("<pattern id="""" value="""" fixed=""""></pattern>")
            .Items.Add("<pattern value=""""></pattern>")
            .Items.Add("<period id="""" value="""" fixed=""""></period>")
            .Items.Add("<period value=""""></period>")
            .Items.Add("<pre></pre>")
            .Items.Add("<precision id="""" value="""" fixed=""""></precision>")
            .Items.Add("<precision value=""""></precision>")
            .Items.Add("<q></q>")
            .Items.Add("<redefine id="""" schemaLocation=""""></redefine>")
            .Items.Add("<redefine schemaLocation=""""></redefine>")
            .Items.Add("<restriction id="""" base=""""></restriction>")
            .Items.Add("<restriction></restriction>")
            .Items.Add("<samp></samp>")
            .Items.Add("<scale id="""" value="""" fixed=""""></scale>")
            .Items.Add("<scale value=""""></scale>")
            .Items.Add("<schema attributeFormDefault="""" blockDefault="""" elementFormDefault="""" finalDefault="""" id="""" targetNamespace="""" version="""" xml:lang=""""></schema>")
            .Items.Add("<schema></schema>")
            .Items.Add("<script type=""""></script>")
            .Items.Add("<select></select>")
            .Items.Add("<selector id="""" xpath=""""></selector>")
            .Items.Add("<selector xpath=""""></selector>")
            .Items.Add("<sequence id="""" maxOccurs="""" minOccurs=""""></sequence>")
            .Items.Add("<sequence></sequence>")
            .Items.Add("<simpleContent id=""""></simpleContent>")
            .Items.Add("<simpleContent></simpleContent>")
            .Items.Add("<simpleType final="""" id="""" name=""""></simpleType>")
            .Items.Add("<simpleType></simpleType>")
            .Items.Add("<small></small>")
            .Items.Add("<span></span>")
            .Items.Add("<strong></strong>")
            .Items.Add("<style type=""""></style>")
            .Items.Add("<sub></sub>")
            .Items.Add("<sup></sup>")
            .Items.Add("<table></table>")
            .Items.Add("<tbody></tbody>")
            .Items.Add("<td rowspan="""" colspan=""""></td>")
            .Items.Add("<textarea rows="""" cols=""""></textarea>")
            .Items.Add("<tfoot></tfoot>")
            .Items.Add("<th rowspan="""" colspan=""""></th>")
            .Items.Add("<thead></thead>")
            .Items.Add("<title></title>")
            .Items.Add("<tr></tr>")
            .Items.Add("<tt></tt>")
            .Items.Add("<ul></ul>")
            .Items.Add("<union memberTypes="""" id=""""></union>")
            .Items.Add("<union></union>")
            .Items.Add("<unique id="""" name=""""></unique>")
            .Items.Add("<unique name=""""></unique>")
            .Items.Add("<var></var>")
            .Items.Add("<whiteSpace id="""" value="""" fixed=""""></whiteSpace>")
            .Items.Add("<whiteSpace value=""""></whiteSpace>")
            ' The xsl: entries include the prefix in the tag, so they assume a stylesheet that
            ' binds xsl to the XSLT namespace.
            .Items.Add("<xsl:apply-imports />")
            .Items.Add("<xsl:apply-templates select="""" mode=""""></xsl:apply-templates>")
            .Items.Add("<xsl:apply-templates></xsl:apply-templates>")
            .Items.Add("<xsl:attribute name="""" namespace=""""></xsl:attribute>")
            .Items.Add("<xsl:attribute name=""""></xsl:attribute>")
            .Items.Add("<xsl:attribute-set name="""" use-attribute-sets=""""></xsl:attribute-set>")
            .Items.Add("<xsl:attribute-set name=""""></xsl:attribute-set>")
            .Items.Add("<xsl:call-template name=""""></xsl:call-template>")
            .Items.Add("<xsl:choose></xsl:choose>")
            .Items.Add("<xsl:comment></xsl:comment>")
            .Items.Add("<xsl:copy use-attribute-sets=""""></xsl:copy>")
            .Items.Add("<xsl:copy></xsl:copy>")
            .Items.Add("<xsl:copy-of select="""" />")
            .Items.Add("<xsl:decimal-format />")
            .Items.Add("<xsl:decimal-format name="""" decimal-separator="""" grouping-separator="""" infinity="""" minus-sign="""" NaN="""" percent="""" per-mille="""" zero-digit="""" digit="""" pattern-separator="""" />")
            .Items.Add("<xsl:element name="""" namespace="""" use-attribute-sets=""""></xsl:element>")
            .Items.Add("<xsl:element name=""""></xsl:element>")
            .Items.Add("<xsl:fallback></xsl:fallback>")
            .Items.Add("<xsl:for-each select=""""></xsl:for-each>")
            .Items.Add("<xsl:if test=""""></xsl:if>")
            .Items.Add("<xsl:import href="""" />")
            .Items.Add("<xsl:include href="""" />")
            .Items.Add("<xsl:key name="""" match="""" use="""" />")
            .Items.Add("<xsl:message terminate=""""></xsl:message>")
            .Items.Add("<xsl:message></xsl:message>")
            .Items.Add("<xsl:namespace-alias stylesheet-prefix="""" result-prefix="""" />")
            .Items.Add("<xsl:number />")
            .Items.Add("<xsl:number level="""" count="""" from="""" value="""" format="""" lang="""" letter-value="""" grouping-separator="""" grouping-size="""" />")
            .Items.Add("<xsl:otherwise></xsl:otherwise>")
            .Items.Add("<xsl:output />")
            .Items.Add("<xsl:output method="""" version="""" encoding="""" omit-xml-declaration="""" standalone="""" doctype-public="""" doctype-system="""" cdata-section-elements="""" indent="""" media-type="""" />")
            .Items.Add("<xsl:param name="""" select=""""></xsl:param>")
            .Items.Add("<xsl:param name=""""></xsl:param>")
            .Items.Add("<xsl:preserve-space elements="""" />")
            .Items.Add("<xsl:processing-instruction name=""""></xsl:processing-instruction>")
            .Items.Add("<xsl:sort />")
            .Items.Add("<xsl:sort select="""" lang="""" data-type="""" order="""" case-order="""" />")
            .Items.Add("<xsl:strip-space elements="""" />")
            .Items.Add("<xsl:stylesheet id="""" extension-element-prefixes="""" exclude-result-prefixes="""" version=""""></xsl:stylesheet>")
            .Items.Add("<xsl:stylesheet version=""""></xsl:stylesheet>")
            .Items.Add("<xsl:template match="""" name="""" priority="""" mode=""""></xsl:template>")
            .Items.Add("<xsl:template></xsl:template>")
            .Items.Add("<xsl:text disable-output-escaping=""""></xsl:text>")
            .Items.Add("<xsl:text></xsl:text>")
            .Items.Add("<xsl:transform id="""" extension-element-prefixes="""" exclude-result-prefixes="""" version=""""></xsl:transform>")
            .Items.Add("<xsl:transform version=""""></xsl:transform>")
            .Items.Add("<xsl:value-of select="""" />")
            .Items.Add("<xsl:value-of select="""" disable-output-escaping="""" />")
            .Items.Add("<xsl:variable name="""" select=""""></xsl:variable>")
            .Items.Add("<xsl:variable name=""""></xsl:variable>")
            .Items.Add("<xsl:when test=""""></xsl:when>")
            .Items.Add("<xsl:with-param name="""" select=""""></xsl:with-param>")
            .Items.Add("<xsl:with-param name=""""></xsl:with-param>")
            ' The list is shown only once it has been filled, so it never appears empty or half
            ' filled.
            .Visible = True
            .Show()
            ' Focus moves to the list, so the arrow keys and Enter act on the hints and not on the
            ' text box.
            .Focus()
            .Select()
            ' This selects the comment snippet, the first item added. Index 0 is valid because the
            ' list has just been filled; on an empty ListBox, setting this index would throw.
            .SelectedIndex = 0
        End With
    End Sub
End Class
End Namespace
