Imports XMLConverter.GlobModl

Namespace XMLConverter.Tests
''' <summary>
''' The outputs of the Convert menu and File > Save Target, made from a small Access source, and the
''' dialogs (Options, XML Tags Setup, XSL Setup) whose settings shape them.
''' </summary>
Public Class OutputTests

    ''' <summary>The newest open form of a type: the program shows its setting dialogs modeless.</summary>
    Private Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    <Fact>
    Public Sub SettingsFromTheDialogsAreSavedOnCloseAndReadOnTheNextStart()
        Ui.Dialogs.Clear()
        Dim after As String = Nothing
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.OpenMain()
                   main.MenuItem18.PerformClick()
                   Dim opt As frmOptions = Opened(Of frmOptions)()
                   opt.rbWrit2.Checked = True
                   opt.rbMapp2.Checked = True
                   opt.chbEmptyTags.Checked = True
                   opt.rbUTF2.Checked = True
                   opt.chbAllowXSL.Checked = True
                   opt.btnXSL.PerformClick()
                   Dim xsl As frmXSLSetup = Opened(Of frmXSLSetup)()
                   xsl.txtbxOddBClr.Text = "yellow"
                   xsl.btnOk.PerformClick()
                   opt.btnOk.PerformClick()
                   main.MenuItem16.PerformClick()
                   Dim tags As frmTagSetup = Opened(Of frmTagSetup)()
                   tags.cbxRecord1.SelectedIndex = tags.cbxRecord1.FindStringExact("row")
                   tags.cbxRecord2.SelectedIndex = tags.cbxRecord2.FindStringExact("")
                   tags.chbRidDBtags.Checked = False
                   Ui.OnDialog("XML Converter", Ui.Press("No"))
                   tags.btnOk.PerformClick()
                   main.Close()
                   ' A new run starts from the program's defaults and reads the saved settings.
                   WritMeth = 1 : MappMeth = 1 : EmptyTags = False : UTF8 = True : allowXSL = False
                   OddBClr = "E9E9E9" : tag1Record = "" : tagEndRecord = "|SourceTableName|" : RidDBtags = True
                   main = Ui.OpenMain()
                   after = String.Join(",", WritMeth, MappMeth, EmptyTags, UTF8, allowXSL, OddBClr, tag1Record, tagEndRecord, RidDBtags)
                   ' Leave the defaults saved for the other tests.
                   WritMeth = 1 : MappMeth = 1 : EmptyTags = False : UTF8 = True : allowXSL = True
                   OddBClr = "E9E9E9" : tag1Record = "" : tag2Record = "SourceTableName" : tagEndRecord = "|SourceTableName|" : RidDBtags = True
                   main.Close()
               End Sub)
        Assert.Equal("2,2,True,False,True,yellow,row,row,False", after)
        Assert.Empty(Ui.Dialogs)
    End Sub

End Class
End Namespace
