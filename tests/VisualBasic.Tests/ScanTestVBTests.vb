Imports ScannerNet
Imports ScanTestVB
Imports Xunit

' 012_ScanTestVB's forms against the Scanner.dll stand-in.
Public Class ScanTestVBTests

    ''' <summary>
    ''' Recursive search by control name; a missing name throws on the (0) index.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Box(ByVal form As Form, ByVal name As String) As CheckBox
        Return Find(Of CheckBox)(form, name)
    End Function

    Private Shared Sub Click(ByVal form As Form, ByVal name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Shows the form without blocking so Load runs, and returns it typed for Using.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal form As T) As T
        form.Show()
        Return form
    End Function

    Private Shared Sub SetEngine(ByVal name As String)
        ' Each call makes a new DEVICE_DIR holding only engine.txt with the engine name.
        Device.Write(Device.NewDir(), "engine.txt", name)
    End Sub

    ' Clicks a button that shows a dialog; act runs on the dialog while it is up and must close it.
    Private Shared Function ClickDialog(ByVal form As Form, ByVal button As String, ByVal act As Action(Of Form)) As Form
        Dim shown As Form = Nothing
        ' BeginInvoke queues the lambda on the UI thread; it runs once the dialog's modal loop
        ' pumps messages, so the last open form is the new dialog. act must close it, or Click
        ' never returns.
        form.BeginInvoke(New MethodInvoker(Sub()
                                               shown = Application.OpenForms(Application.OpenForms.Count - 1)
                                               act(shown)
                                           End Sub))
        Click(form, button)
        Return shown
    End Function

    <Fact>
    Public Sub SymbologyShowsFlagsOkSavesAllAndDefaultActCloseDoesNot()
        SetEngine("IT4000I")
        Dim scanner As New Scanner()
        Dim d As DECODER
        ' Starts from the defaults: CODE39 on and CODE11 off.
        scanner.SetSymbologyDefault()
        Using f As FSYMBOLOGY = Open(New FSYMBOLOGY())
            Assert.True(Box(f, "CB_CODE39").Checked)
            Assert.False(Box(f, "CB_CODE11").Checked)
            Box(f, "CB_CODE39").Checked = False
            Box(f, "CB_CODE11").Checked = True
            Click(f, "BN_OK")
        End Using
        Using f As FSYMBOLOGY = Open(New FSYMBOLOGY())
            Assert.False(Box(f, "CB_CODE39").Checked)
            Assert.True(Box(f, "CB_CODE11").Checked)
            ' BN_ALL writes at once: GetSymbology, read while the form is still open, already
            ' shows GS1 and CODE39 set.
            Click(f, "BN_ALL")
            scanner.GetSymbology(d)
            Assert.True(Box(f, "CB_GS1").Checked AndAlso d.bGS1 AndAlso d.bCODE39)
            ' BN_DEFAULT also writes at once. It undoes the saved CODE39-off and CODE11-on, which
            ' is why CODE11 ends off.
            Click(f, "BN_DEFAULT")
            Assert.False(Box(f, "CB_GS1").Checked)
            Box(f, "CB_UPCA").Checked = False
            ' The UPCA change is not saved by BN_CLOSE, so UPCA stays on as BN_DEFAULT left it.
            Click(f, "BN_CLOSE")
        End Using
        scanner.GetSymbology(d)
        Assert.True(d.bUPCA AndAlso d.bCODE39)
        Assert.False(d.bGS1 OrElse d.bCODE11)
    End Sub

    <Fact>
    Public Sub EngineRulesGreyKoreaPostAndTelepen()
        For Each engine As String In New String() {"SAMSUNG_SE3500SSI", "SE_955", "IT4000I"}
            SetEngine(engine)
            Using f As FSYMBOLOGY = Open(New FSYMBOLOGY())
                ' SAMSUNG_SE3500SSI greys the KOREAPOST and TELEPEN boxes in FSYMBOLOGY; SE_955
                ' greys their option buttons in FSYMOPTION; MSI stays enabled for all three
                ' engines.
                Assert.Equal(engine <> "SAMSUNG_SE3500SSI", Box(f, "CB_KOREAPOST").Enabled)
                Assert.Equal(engine <> "SAMSUNG_SE3500SSI", Box(f, "CB_TELEPEN").Enabled)
            End Using
            Using f As FSYMOPTION = Open(New FSYMOPTION())
                Assert.Equal(engine <> "SE_955", Find(Of Button)(f, "BN_KOREAPOST").Enabled)
                Assert.Equal(engine <> "SE_955", Find(Of Button)(f, "BN_TELEPEN").Enabled)
                Assert.True(Find(Of Button)(f, "BN_MSI").Enabled)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub OptionHubOpensEachDialogWhichReadsAndSavesItsSet()
        SetEngine("IT4000I")
        ' Each name maps to a dialog type, for example BN_CODABAR gives FCODABAR.
        Dim buttons() As String = {"BN_UPCA", "BN_UPCE", "BN_EAN13", "BN_EAN8", "BN_CODE39", "BN_CODE128", "BN_CODE93",
                                   "BN_CODE11", "BN_CODE25", "BN_CODABAR", "BN_KOREAPOST", "BN_MSI", "BN_GS1", "BN_TELEPEN"}
        Using hub As FSYMOPTION = Open(New FSYMOPTION())
            For Each name As String In buttons
                Dim was, saved, kept As Boolean
                ' The first opening flips CB_ENABLE and saves with BTN_OK.
                Dim dialog As Form = ClickDialog(hub, name, Sub(d)
                                                                 was = Box(d, "CB_ENABLE").Checked
                                                                 Box(d, "CB_ENABLE").Checked = Not was
                                                                 Click(d, "BTN_OK")
                                                             End Sub)
                ' The second opening must show the flipped value; it puts the old value back and
                ' cancels.
                ClickDialog(hub, name, Sub(d)
                                           saved = Box(d, "CB_ENABLE").Checked
                                           Box(d, "CB_ENABLE").Checked = was
                                           Click(d, "BTN_CANCEL")
                                       End Sub)
                ' The third opening must still show the flipped value, proving Cancel wrote
                ' nothing.
                ClickDialog(hub, name, Sub(d)
                                           kept = Box(d, "CB_ENABLE").Checked
                                           Click(d, "BTN_CANCEL")
                                       End Sub)
                ' Substring(3) drops "BN_", and "F" is added to get the form type name.
                Assert.Equal("F" & name.Substring(3), dialog.GetType().Name)
                Assert.Equal(Not was, saved)
                Assert.Equal(Not was, kept)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Code25EngineRules()
        For Each engine As String In New String() {"LEADTOOLS", "INTERMEC", "SE955I"}
            SetEngine(engine)
            Using f As FCODE25 = Open(New FCODE25())
                ' LEADTOOLS greys Industry 2 of 5. INTERMEC greys Matrix, Standard and the maximum
                ' length. SE955I hides Standard 2 of 5.
                Assert.Equal(engine <> "LEADTOOLS", Box(f, "CB_CODE25_INDUSTRY").Enabled)
                Assert.Equal(engine <> "INTERMEC", Box(f, "CB_MATRIX_2OF5").Enabled)
                Assert.Equal(engine <> "INTERMEC", Find(Of TextBox)(f, "TB_MAXLEN").Enabled)
                Assert.Equal(engine <> "INTERMEC", Box(f, "CB_STANDARD_2OF5").Enabled)
                Assert.Equal(engine <> "SE955I", Box(f, "CB_STANDARD_2OF5").Visible)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Code39EngineRulesAndFormatSaved()
        For Each engine As String In New String() {"IT4000I", "SE955I", "SE_955"}
            SetEngine(engine)
            Using f As FCODE39 = Open(New FCODE39())
                Assert.Equal(engine = "SE_955", Find(Of RadioButton)(f, "RD_PZN").Enabled)
                Assert.Equal(engine <> "SE955I", Find(Of TextBox)(f, "TB_MINLEN").Enabled)
                ' The last pass, SE_955, picks RD_TRIOPTIC, and the test expects that choice to
                ' read back as nFormat 3. Other engines pick RD_CODE32.
                Find(Of RadioButton)(f, If(engine = "SE_955", "RD_TRIOPTIC", "RD_CODE32")).Checked = True
                Find(Of TextBox)(f, "TB_MINLEN").Text = "3"
                Click(f, "BTN_OK")
            End Using
        Next
        Dim code39 As CODE39_PARAMS
        Call New Scanner().GetCODE39(code39)
        ' Only the last saved set is read: format 3 and minimum length 3.
        Assert.Equal(3, code39.nFormat)
        Assert.Equal(3, code39.nMinLen)
        Using f As FCODE39 = Open(New FCODE39())
            Assert.True(Find(Of RadioButton)(f, "RD_TRIOPTIC").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub LengthDialogsReportABadLengthAndStayOpen()
        SetEngine("IT4000I")
        For Each dialog As Form In New Form() {New FCODE25(), New FCODE39(), New FCODE93()}
            Using f As Form = Open(dialog)
                ' "ab" fails Int32.TryParse, so OK must show the message and skip the save.
                Find(Of TextBox)(f, "TB_MINLEN").Text = "ab"
                Dim box As Form = ClickDialog(f, "BTN_OK", Sub(d) d.Close())
                ' The message text is read from the shown box's non-public msgbox_text field.
                Assert.Equal("Input correct length", box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                ' DialogResult stays None, so the length dialog is still open.
                Assert.Equal(DialogResult.None, f.DialogResult)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub MainFormOpensSymbologyAndOption()
        SetEngine("IT4000I")
        Using main As FSCANTEST = Open(New FSCANTEST())
            ' ClickDialog returns the form that opened, so its type shows which button opened
            ' which dialog.
            Assert.IsType(Of FSYMBOLOGY)(ClickDialog(main, "BN_SYMBOLOGY", Sub(d) d.Close()))
            Assert.IsType(Of FSYMOPTION)(ClickDialog(main, "BN_SYMOPTION", Sub(d) d.Close()))
        End Using
    End Sub
End Class
