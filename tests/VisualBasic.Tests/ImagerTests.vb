Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports ImagerNet
Imports ImagerTestVB
Imports Xunit

' ImagerTestVB (005) and ImagerNet against the Imager.dll stand-in: each dialog is opened from
' the main form's button, as a person does.
Public Class ImagerTests

    ''' <summary>
    ''' Searches the whole control tree, nested containers included, and takes the first match. An
    ''' unknown name gives an empty array, so indexing it throws IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return ImagerDevice.Find(Of T)(form, name)
    End Function

    Private Shared Sub Click(form As Form, name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    ' A folder under dir, written as a CE path.
    Private Shared Function CePath(dir As String, name As String) As String
        ' Swaps forward slashes for backslashes so the folder reads as a CE path, for example
        ' "/tmp/device-x" with "pictures" becomes "\tmp\device-x\pictures".
        Return Path.Combine(dir, name).Replace("/", "\")
    End Function

    <Fact>
    Public Sub CamTest_CapturesWhereTheOptionsSay_OptionsLoadAsSaved()
        ' A new empty DEVICE_DIR, so the camera options start with nothing saved by earlier tests.
        Dim dir = ImagerDevice.NewDir()
        Using main As New FMAIN
            main.Show()
            ' OnDialog calls nest: the outer timer finds FCAMTEST and runs this lambda inside its
            ' modal loop, and each inner OnDialog clicks a button on cam and works the option
            ' dialog that opens.
            ImagerDevice.OnDialog(Of FCAMTEST)(main, "BN_CAMTEST",
                Sub(cam)
                    ImagerDevice.OnDialog(Of FCAMOPTION)(cam, "BN_CAMOPTION",
                        Sub(opt)
                            Find(Of RadioButton)(opt, "RD_BMP").Checked = True
                            Find(Of NumericUpDown)(opt, "NUD_JPEGQUALITY").Value = 55
                            Find(Of ComboBox)(opt, "CB_RESOLUTION").SelectedIndex = 2
                            Find(Of TextBox)(opt, "TB_SAVEFOLDER").Text = CePath(dir, "pictures")
                            ' Save mode index 0 must grey the file name box, and index 2 must
                            ' enable it again before a name can be typed.
                            Find(Of ComboBox)(opt, "CB_SAVEMODE").SelectedIndex = 0
                            Assert.False(Find(Of TextBox)(opt, "TB_FILENAME").Enabled)
                            Find(Of ComboBox)(opt, "CB_SAVEMODE").SelectedIndex = 2
                            Find(Of TextBox)(opt, "TB_FILENAME").Text = "SHOT"
                            Click(opt, "BN_OK")
                        End Sub)
                    ' A second opening checks the saved options. The BMP radio reads back as
                    ' ".BMP" and quality as 55. Resolution index 2 reads back as "160X120", which
                    ' the bitmap size check at the end confirms.
                    ImagerDevice.OnDialog(Of FCAMOPTION)(cam, "BN_CAMOPTION",
                        Sub(opt)
                            Assert.True(Find(Of RadioButton)(opt, "RD_BMP").Checked)
                            Assert.Equal(".BMP", Find(Of TextBox)(opt, "TB_SAVEFORMAT").Text)
                            Assert.Equal(55D, Find(Of NumericUpDown)(opt, "NUD_JPEGQUALITY").Value)
                            Assert.Equal("160X120", Find(Of ComboBox)(opt, "CB_RESOLUTION").Text)
                            Assert.Equal("SHOT", Find(Of TextBox)(opt, "TB_FILENAME").Text)
                            Assert.True(Find(Of TextBox)(opt, "TB_FILENAME").Enabled)
                            Click(opt, "BN_CANCEL")
                        End Sub)
                    ' While previewing, Close is greyed so the dialog cannot be left with the
                    ' preview running.
                    Click(cam, "BN_PRESTART")
                    Assert.False(Find(Of Button)(cam, "BN_CLOSE").Enabled)
                    Click(cam, "BN_CAPTURE")
                    Click(cam, "BN_PRESTOP")
                    ' After BN_PRESTOP, Capture is greyed again.
                    Assert.False(Find(Of Button)(cam, "BN_CAPTURE").Enabled)
                    Click(cam, "BN_CLOSE")
                End Sub)
        End Using
        ' The file name is TB_FILENAME plus the format: "SHOT" and ".BMP" give SHOT.BMP in the
        ' pictures folder. Using releases the file handle.
        Using image As New Bitmap(Path.Combine(dir, "pictures", "SHOT.BMP"))
            Assert.Equal(New Size(160, 120), image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub CamTest_ClosedWhilePreviewing_StopsThePreview()
        ImagerDevice.NewDir()
        Using cam As New FCAMTEST
            cam.Show()
            Click(cam, "BN_PRESTART")
            ' Closed while the preview runs, without BN_PRESTOP.
            cam.Close()
        End Using
        ' A fresh Imager must report False from CAMCapture, which the test takes as proof that
        ' closing the form stopped the preview.
        Assert.False(New Imager().CAMCapture())
    End Sub

    <Fact>
    Public Sub IqTest_ShowsTheDataOfEachBarcodeOfTheIqTypeAndSavesItsImage_OptionsLoadAsSaved()
        ' Each line gives a type and data. Only the AZTEC line matches the IQ type chosen below,
        ' so "TICKET-55" is the one value shown and the only image saved.
        Dim dir = ImagerDevice.NewDir("CODE39 PART-7731", "AZTEC TICKET-55", "EAN13 4006381333931")
        Using main As New FMAIN
            main.Show()
            ImagerDevice.OnDialog(Of FIQTEST)(main, "BN_IQTEST",
                Sub(iq)
                    ImagerDevice.OnDialog(Of FIQOPTION)(iq, "BN_IQOPTION",
                        Sub(opt)
                            Find(Of RadioButton)(opt, "RD_AZTEC").Checked = True
                            Find(Of TextBox)(opt, "TB_SAVEFOLDER").Text = CePath(dir, "iq")
                            ' Index 1 reads back as "CUSTOM WITH NUM MODE". With file name "IQ",
                            ' the first image is expected as IQ0001.BMP.
                            Find(Of ComboBox)(opt, "CB_SAVEMODE").SelectedIndex = 1
                            Find(Of TextBox)(opt, "TB_FILENAME").Text = "IQ"
                            Click(opt, "BN_OK")
                        End Sub)
                    ImagerDevice.OnDialog(Of FIQOPTION)(iq, "BN_IQOPTION",
                        Sub(opt)
                            Assert.True(Find(Of RadioButton)(opt, "RD_AZTEC").Checked)
                            Assert.Equal("CUSTOM WITH NUM MODE", Find(Of ComboBox)(opt, "CB_SAVEMODE").Text)
                            Assert.Equal("IQ", Find(Of TextBox)(opt, "TB_FILENAME").Text)
                            Click(opt, "BN_CANCEL")
                        End Sub)
                    Click(iq, "BN_IQSTART")
                    ' Decoded data arrives while messages are pumped, so this waits up to 3000 ms
                    ' for the box to show it.
                    Assert.True(ImagerDevice.Pump(Function() Find(Of TextBox)(iq, "TB_IQDATA").Text = "TICKET-55"))
                    Click(iq, "BN_IQSTOP")
                    Click(iq, "BN_CLOSE")
                End Sub)
        End Using
        ' Exactly one file: the CODE39 and EAN13 lines are of other types and produce no image.
        Assert.Equal({"IQ0001.BMP"}, Directory.GetFiles(Path.Combine(dir, "iq")).Select(Function(f) Path.GetFileName(f)))
    End Sub

    ' Stop, the options button and closing the dialog each end IQ imaging: the next barcode of
    ' the IQ type is neither shown nor saved.
    <Fact>
    Public Sub IqTest_StopOptionsAndClose_EachEndImaging()
        Dim dir = ImagerDevice.NewDir("CODE39 FIRST", "CODE39 SECOND")
        ' Options are written through the library, not the dialog, so each loop pass starts from
        ' the same IQ settings.
        Dim options As New IQ_PARAMS With {.nIQType = 1, .szSaveFolder = CePath(dir, "iq"), .nSaveMode = 1, .szFileName = "IQ"}
        Call New Imager().IQSetOption(options)
        ' Each pass ends imaging a different way on a new FMAIN and checks that "SECOND" never
        ' replaces "FIRST".
        For Each ending In {"BN_IQSTOP", "BN_IQOPTION", "BN_CLOSE"}
            Using main As New FMAIN
                main.Show()
                ImagerDevice.OnDialog(Of FIQTEST)(main, "BN_IQTEST",
                    Sub(iq)
                        Dim box = Find(Of TextBox)(iq, "TB_IQDATA")
                        Click(iq, "BN_IQSTART")
                        Assert.True(ImagerDevice.Pump(Function() box.Text = "FIRST"), ending)
                        If ending = "BN_IQOPTION" Then
                            ' Opening the options dialog is itself the ending; it is then
                            ' cancelled.
                            ImagerDevice.OnDialog(Of FIQOPTION)(iq, ending, Sub(opt) Click(opt, "BN_CANCEL"))
                        Else
                            Click(iq, ending)
                        End If
                        ' BN_CLOSE ends the dialog, so the box can no longer be checked here; only
                        ' the file check after Using applies.
                        If ending = "BN_CLOSE" Then Return
                        ' Always runs the full 600 ms, giving a still-running imager time to show
                        ' "SECOND".
                        ImagerDevice.Pump(Function() False, 600)
                        Assert.Equal("FIRST", box.Text)
                    End Sub)
            End Using
            ImagerDevice.Pump(Function() False, 600)
            Assert.Equal({"IQ0001.BMP"}, Directory.GetFiles(Path.Combine(dir, "iq")).Select(Function(f) Path.GetFileName(f)))
            ' Removed so the next pass again expects a single IQ0001.BMP.
            Directory.Delete(Path.Combine(dir, "iq"), True)
        Next
    End Sub

    <Fact>
    Public Sub DecodeOption_LoadsAsSaved_CancelKeepsThem()
        ImagerDevice.NewDir()
        Using main As New FMAIN
            main.Show()
            ' The OK pass stores index 2, 6, 7, 1500, 2500 and video on. The Cancel pass enters
            ' index 1, 2, 2, 2, 2 and video off, which must be discarded.
            For Each button In {"BTN_OK", "BTN_CANCEL"}
                ImagerDevice.OnDialog(Of FDECOPTION)(main, "BN_DECOPTION",
                    Sub(dec)
                        Find(Of ComboBox)(dec, "CB_DECODEMODE").SelectedIndex = If(button = "BTN_OK", 2, 1)
                        Find(Of NumericUpDown)(dec, "NUD_LINEAR").Value = If(button = "BTN_OK", 6, 2)
                        Find(Of NumericUpDown)(dec, "NUD_PRINT").Value = If(button = "BTN_OK", 7, 2)
                        Find(Of NumericUpDown)(dec, "NUD_MAXDECODE").Value = If(button = "BTN_OK", 1500, 2)
                        Find(Of NumericUpDown)(dec, "NUD_MAXSEARCH").Value = If(button = "BTN_OK", 2500, 2)
                        Find(Of CheckBox)(dec, "CB_VIDEO").Checked = button = "BTN_OK"
                        Click(dec, button)
                    End Sub)
            Next
            ' The third opening must show the OK values; index 2 reads back as "AGRESSIVE
            ' LINEAR(1D)".
            ImagerDevice.OnDialog(Of FDECOPTION)(main, "BN_DECOPTION",
                Sub(dec)
                    Assert.Equal("AGRESSIVE LINEAR(1D)", Find(Of ComboBox)(dec, "CB_DECODEMODE").Text)
                    Assert.Equal({6D, 7D, 1500D, 2500D},
                                 {"NUD_LINEAR", "NUD_PRINT", "NUD_MAXDECODE", "NUD_MAXSEARCH"}.Select(Function(n) Find(Of NumericUpDown)(dec, n).Value))
                    Assert.True(Find(Of CheckBox)(dec, "CB_VIDEO").Checked)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Centering_LoadsAsSaved_CancelKeepsIt()
        ImagerDevice.NewDir()
        Dim sides = {"NUD_LEFT", "NUD_TOP", "NUD_RIGHT", "NUD_BOTTOM"}
        Using main As New FMAIN
            main.Show()
            For Each button In {"BTN_OK", "BTN_CANCEL"}
                ImagerDevice.OnDialog(Of FCENTERING)(main, "BN_CENTERING",
                    Sub(centering)
                        For i = 0 To 3
                            ' 100 + i * 200 gives 100, 300, 500 and 700 for left, top, right and
                            ' bottom on OK, and 0 for all four on Cancel.
                            Find(Of NumericUpDown)(centering, sides(i)).Value = If(button = "BTN_OK", 100 + i * 200, 0)
                        Next
                        Click(centering, button)
                    End Sub)
            Next
            ImagerDevice.OnDialog(Of FCENTERING)(main, "BN_CENTERING",
                Sub(centering)
                    Assert.Equal({100D, 300D, 500D, 700D}, sides.Select(Function(n) Find(Of NumericUpDown)(centering, n).Value))
                End Sub)
        End Using
        Dim rect As RECT_PARAM
        ' Reads the rectangle back from the library, so the check covers what the dialog wrote
        ' through Imager and not only what it shows.
        Call New Imager().GetCenteringWindow(rect)
        Assert.Equal({100, 300, 500, 700}, {rect.left, rect.top, rect.right, rect.bottom})
    End Sub

End Class
