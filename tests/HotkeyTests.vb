''' <summary>
''' The paste and highlight hotkeys, and the rules of their settings.
''' </summary>
Public Class HotkeyTests

    ''' <summary>
    ''' Win32 call that the paste test uses to put another window in front before pressing the key.
    ''' </summary>
    Private Declare Function SetActiveWindow Lib "user32" (ByVal hWnd As Integer) As Integer
    Private Declare Function HotKeyOwner Lib "user32" (ByVal modifiers As Integer, ByVal vk As Integer, ByRef id As Integer) As IntPtr

    ''' <summary>
    ''' The tests treat any non-zero handle from HotKeyOwner as the combination being registered;
    ''' they always pass 2 alongside the Ctrl combinations.
    ''' </summary>
    Private Shared Function Held(modifiers As Integer, vk As Integer) As Boolean
        Return HotKeyOwner(modifiers, vk, 0) <> IntPtr.Zero
    End Function

    ''' <summary>
    ''' Stores which keys are on (default combinations), runs the add-in's hotkey start as start-up
    ''' does, then the action; afterwards both keys are off again.
    ''' </summary>
    Private Shared Sub WithKeys(paste As Boolean, highlight As Boolean, action As Action)
        ' Called before any setting is touched; its result is not kept.
        Host.Instance()
        ' DeleteSetting raises an error when the section is absent, so the empty Catch lets a
        ' machine without stored keys start from the defaults.
        Try
            DeleteSetting("Audit", "Paste")
            DeleteSetting("Audit", "HL")
        Catch
        End Try
        ' Writes only the enable flags, so each key keeps its default combination; the highlight
        ' colour is the same value the highlight test expects in the cells.
        Paste_SaveSetting(paste)
        HL_SaveSetting(highlight, 8454143)
        ' Stopping before starting releases the keys registered under the old settings, so
        ' registration reflects exactly the flags just saved.
        StopRegKey()
        InitRegKey()
        Try
            action()
        Finally
            ' Turning both keys off and re-registering in Finally releases them even when the
            ' action fails, which the Held checks after WithKeys depend on.
            Paste_SaveSetting(False)
            HL_SaveSetting(False, 8454143)
            StopRegKey()
            InitRegKey()
        End Try
    End Sub

    <Fact>
    Public Sub PasteKey_PastesValuesAndNumberFormatsOfTheCopiedRange()
        WithKeys(True, False,
                 Sub()
                     Dim h = Host.Instance()
                     Dim s = AddinTests.Sheet()
                     Assert.True(Held(2, Asc("D")))
                     s.Range("M1").Value = 12.5
                     s.Range("M1").NumberFormat = "0.00"
                     s.Range("M1").Font.Bold = True
                     s.Range("M2").Value = "x"
                     ' Copy first, then select a single target cell; the key must extend the paste
                     ' down to N2 to match the two copied cells.
                     h.Execute("copy M1:M2")
                     h.Execute("select N1")
                     Assert.Equal("", h.Execute("key Ctrl+D"))
                     ' Value and number format arrive, but bold does not, so the key pastes values
                     ' and formats rather than everything.
                     Assert.Equal({12.5, "0.00", False}, {s.Range("N1").Value, s.Range("N1").NumberFormat, s.Range("N1").Font.Bold})
                     Assert.Equal("x", s.Range("N2").Value)
                 End Sub)
        Assert.False(Held(2, Asc("D")))
    End Sub

    <Fact>
    Public Sub PasteKey_PastesNothingWithNothingCopiedOrAnotherWindowActive()
        WithKeys(True, False,
                 Sub()
                     Dim h = Host.Instance()
                     Dim s = AddinTests.Sheet()
                     s.Range("M5").Value = 3
                     ' Clearing cut/copy mode leaves nothing copied, so the key must leave N5
                     ' empty.
                     h.Excel.CutCopyMode = 0
                     h.Execute("select N5")
                     h.Execute("key Ctrl+D")
                     Assert.Null(s.Range("N5").Value)

                     h.Execute("copy M5")
                     Dim other As New Form()
                     ' With another window in front the key must not paste; Finally gives Excel
                     ' back the focus so later steps and tests are not affected.
                     SetActiveWindow(other.Handle.ToInt32())
                     Try
                         h.Execute("key Ctrl+D")
                     Finally
                         SetActiveWindow(h.Excel.Hwnd)
                         other.Dispose()
                     End Try
                     Assert.Null(s.Range("N5").Value)
                 End Sub)
    End Sub

    <Fact>
    Public Sub HighlightKey_ColoursTheSelectionInTheTrialOnly_DisabledKeysAreNotRegistered()
        WithKeys(False, True,
                 Sub()
                     Dim h = Host.Instance()
                     ' Paste is off in this run, so its combination must not be registered at all.
                     Assert.False(Held(2, Asc("D")))
                     h.Execute("select P1:P2")
                     h.Execute("key Ctrl+Q")
                     Assert.Equal({8454143L, 8454143L}, {AddinTests.Sheet().Range("P1").Interior.Color, AddinTests.Sheet().Range("P2").Interior.Color})

                     ' Outside the trial the key opens the buy form and leaves P3's fill unchanged
                     ' instead of colouring it.
                     AddinTests.OutOfTrial(Sub()
                                               h.Execute("select P3")
                                               h.Execute("key Ctrl+Q")
                                               Assert.Single(Application.OpenForms.OfType(Of Buy_Form)())
                                               Assert.Equal(16777215L, AddinTests.Sheet().Range("P3").Interior.Color)
                                           End Sub)
                 End Sub)
        Assert.False(Held(2, Asc("Q")))
    End Sub

    <Fact>
    Public Sub KeySettings_DefaultsStoredCombinationsAndRoundTrips()
        ' Removing both sections makes the reads below return the built-in defaults.
        Try
            DeleteSetting("Audit", "HL")
            DeleteSetting("Audit", "Paste")
        Catch
        End Try
        Dim kc As KeyCombine
        HL_ReadKC(kc)
        Assert.Equal("Ctrl + Q", Kc2Text(kc))
        Paste_ReadKC(kc)
        Assert.Equal("Ctrl + D", Kc2Text(kc))

        ' Stored modifiers are read in any order and shown as Shift before Alt; VK 116 is &H74,
        ' four after F1 at &H70, hence F5.
        SaveSetting("Audit", "Paste", "FSMOD", "alt shift")
        SaveSetting("Audit", "Paste", "VK", "116")
        Paste_ReadKC(kc)
        Assert.Equal("Shift + Alt + F5", Kc2Text(kc))

        ' isAlt is left unset and must read back False; nkey &H37 comes back as 55.
        Dim saved As New KeyCombine With {.isControl = False, .isShift = True, .nkey = &H37}
        HL_SaveKC(saved)
        HL_ReadKC(kc)
        Assert.Equal({False, True, False, 55L}, {kc.isControl, kc.isShift, kc.isAlt, kc.nkey})

        ' colour starts at 1 so that the read is seen to overwrite it.
        Dim enable As Boolean, colour As Long = 1
        HL_SaveSetting(True, 255)
        HL_ReadSetting(enable, colour)
        Assert.True(enable)
        Assert.Equal(255L, colour)
        ' A non-numeric Color value still yields 255 on the next read, so bad text does not become
        ' a colour.
        SaveSetting("Audit", "HL", "Color", "red")
        HL_ReadSetting(enable, colour)
        Assert.Equal(255L, colour)
        HL_SaveSetting(False, 8454143)
    End Sub

    <Fact>
    Public Sub KeyTexts_AndWhichCombinationsAreValid()
        ' Codes with no text, such as the space bar &H20, give an empty string.
        Assert.Equal({"F1", "F12", "A", "Z", "0", "9", ""}, {&H70, &H7B, &H41, &H5A, &H30, &H39, &H20}.Select(Function(vk) VK2Text(vk)))
        ' The separator is written even when the key has no text, leaving "Shift + ".
        Assert.Equal("Shift + ", Kc2Text(New KeyCombine With {.isShift = True, .nkey = &H20}))

        ' A letter or digit alone is refused and needs a modifier, a function key such as &H74 is
        ' valid alone, and a key with no text fails even with Ctrl.
        Assert.False(isValidKc(New KeyCombine With {.nkey = Asc("A")}))
        Assert.True(isValidKc(New KeyCombine With {.isAlt = True, .nkey = Asc("A")}))
        Assert.False(isValidKc(New KeyCombine With {.nkey = Asc("7")}))
        Assert.True(isValidKc(New KeyCombine With {.isShift = True, .nkey = Asc("7")}))
        Assert.True(isValidKc(New KeyCombine With {.nkey = &H74}))
        Assert.False(isValidKc(New KeyCombine With {.isControl = True, .nkey = &H20}))
    End Sub
End Class
