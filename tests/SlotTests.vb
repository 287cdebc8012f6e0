''' <summary>
''' Custom text and format slots, number formats and undo, through the ribbon as the host clicks it.
''' </summary>
Public Class SlotTests

    ''' <summary>
    ''' Runs the action while a timer answers the dialogs that it opens, in the order they open:
    ''' each step gets the newest dialog that no step has had yet. A failing step closes its dialog
    ''' and fails the test.
    ''' </summary>
    Friend Shared Sub WithDialogs(action As Action, ParamArray steps() As Action(Of Form))
        ' Steps are used in order; forms open before the action starts go into seen, so they are
        ' never answered.
        Dim queue As New Queue(Of Action(Of Form))(steps)
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim failure As Exception = Nothing
        Dim t As New Timer() With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' The last visible form not yet answered is the newest dialog.
                               Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not seen.Contains(f))
                               If top Is Nothing OrElse queue.Count = 0 Then Return
                               ' Marked before its step runs, so later ticks do not hand the same
                               ' form to the next step.
                               seen.Add(top)
                               Dim [step] = queue.Dequeue()
                               ' Posted, so that a dialog which the step opens is answered by later ticks.
                               top.BeginInvoke(New Action(Sub()
                                                              Try
                                                                  [step](top)
                                                              Catch ex As Exception
                                                                  ' Only the first failure is kept; closing the form
                                                                  ' ends its modal loop so the action can return.
                                                                  If failure Is Nothing Then failure = ex
                                                                  top.Close()
                                                              End Try
                                                          End Sub))
                           End Sub
        t.Start()
        Try
            action()
        Finally
            ' Stopping in Finally keeps the timer from answering dialogs of later tests.
            t.Stop()
        End Try
        If failure IsNot Nothing Then Throw New Exception("A dialog step failed", failure)
        ' Steps left over mean a dialog the test expected never opened.
        Assert.Empty(queue)
    End Sub

    ''' <summary>Types the text into the dialog's box and presses its OK button.</summary>
    Friend Shared Function Answer(text As String) As Action(Of Form)
        Return Sub(f)
                   ' Uses the first text box on the form and presses its accept button.
                   f.Controls.OfType(Of TextBox)().First().Text = text
                   f.AcceptButton.PerformClick()
               End Sub
    End Function

    Friend Shared ReadOnly PressOK As Action(Of Form) = Sub(f) f.AcceptButton.PerformClick()

    ''' <summary>Sets a box's text as typing does, key up included.</summary>
    Private Shared Sub Type(box As TextBox, text As String)
        box.Text = text
        ' Setting Text raises no key events, so OnKeyUp is invoked by reflection for handlers that
        ' react to typing; the key passed is irrelevant.
        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.A)})
    End Sub

    Private Shared Function RibbonLine(id As String) As String
        ' Each ribbon line starts with the control id and a tab, followed by its label and
        ' visibility.
        Return Host.Instance().Execute("ribbon").Split(CChar(vbLf)).First(Function(l) l.StartsWith(id & vbTab))
    End Function

    <Fact>
    Public Sub Dialog_CapturesATextAndAFormat_SavesThem_AndTheRibbonShowsThem()
        Dim h = Host.Instance()
        Dim s = AddinTests.Sheet()
        s.Range("H1").Value = "应付账款"
        With s.Range("H3")
            .Font.Size = 14
            .Font.Bold = True
            .Font.Color = 255
            .Interior.Color = 65535
            .NumberFormat = "0.00%"
            .Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = 1
            .Borders(Excel.XlBordersIndex.xlEdgeTop).Color = 16711680
        End With

        ' Each click in the first step opens a dialog handled by the next queued step in turn: H1
        ' picks the value, H3 the format, and PressOK answers the last one.
        WithDialogs(Sub() h.Click("btn_Input_set"),
                    Sub(f)
                        Dim dlg = CType(f, FastFmt_Form)
                        Type(dlg.TextBoxValueName, "科目")
                        dlg.Button6.PerformClick()
                        dlg.TabControl1.SelectedIndex = 1
                        Type(dlg.TextBoxFmtName, "重点")
                        dlg.Button1.PerformClick()
                        dlg.Button5.PerformClick()
                    End Sub, Answer("H1"), Answer("H3"), PressOK)

        Assert.Equal("科目", GetSetting("Audit", "FastInput1", "Name"))
        Assert.Equal("应付账款", GetSetting("Audit", "FastInput1", "Value"))
        Assert.Equal("重点", GetSetting("Audit", "FastFmt1", "ShowName"))
        ' Each stored setting is text, so size, bold and colours are compared as strings.
        Assert.Equal({"14", "True", "255", "65535", "0.00%"}, {"size", "bold", "color", "bkColor", "NumberFormat"}.Select(Function(k) GetSetting("Audit", "FastFmt1", k)))
        ' Border entries are stored as index,lineStyle,weight,color,colorIndex; separated by
        ' semicolons; here the top edge is index 8.
        Assert.Contains("8,1,2,16711680,5;", GetSetting("Audit", "FastFmt1", "borders"))

        Assert.Equal("btn_FastInput1" & vbTab & "科目" & vbTab & "visible", RibbonLine("btn_FastInput1"))
        Assert.Equal("btn_FastFmt1" & vbTab & "重点" & vbTab & "visible", RibbonLine("btn_FastFmt1"))
        ' An unset slot keeps its default label and is hidden.
        Assert.Equal("btn_FastInput2" & vbTab & "文本2" & vbTab & "hidden", RibbonLine("btn_FastInput2"))
        Assert.EndsWith("visible", RibbonLine("g_udf"))
    End Sub

    <Theory>
    <InlineData("A&B")>
    <InlineData("<b>")>
    <InlineData("it's")>
    <InlineData("""q""")>
    Public Sub Dialog_RefusesANameThatTheRibbonCannotShow(name As String)
        ' An empty name lets the final check show the refused name was never saved.
        SaveSetting("Audit", "FastInput5", "Name", "")
        WithDialogs(Sub() Host.Instance().Click("btn_Input_set"),
                    Sub(f)
                        Dim dlg = CType(f, FastFmt_Form)
                        dlg.lv_Value.Items(4).Selected = True
                        ' Selecting the fifth item alone does not load it; OnClick is raised by
                        ' reflection so the dialog acts on that slot.
                        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dlg.lv_Value, {EventArgs.Empty})
                        Type(dlg.TextBoxValueName, name)
                        dlg.Button5.PerformClick()
                        ' The dialog stays open after Button5, showing that the name was refused.
                        Assert.True(dlg.Visible)
                        dlg.Button4.PerformClick()
                    End Sub, PressOK)
        Assert.Equal("", GetSetting("Audit", "FastInput5", "Name"))
    End Sub

    Private Shared Function Automation() As IAddInUtilities
        ' The add-in's COM object, through which the tests make it reload the stored settings.
        Return Host.Instance().Excel.COMAddIns.Item("Audit").Object
    End Function

    <Fact>
    Public Sub TextSlot_FillsTheSelection_UndoPutsItBack_AnUnsetSlotChangesNothing()
        Dim h = Host.Instance()
        Dim s = AddinTests.Sheet()
        SaveSetting("Audit", "FastInput3", "Name", "摘要")
        SaveSetting("Audit", "FastInput3", "Value", "结转损益")
        SaveSetting("Audit", "FastInput4", "Name", "")
        ' ImportData reloads the stored slots so the ribbon shows the new name without a restart.
        Automation().ImportData()
        Assert.Equal("btn_FastInput3" & vbTab & "摘要" & vbTab & "visible", RibbonLine("btn_FastInput3"))

        s.Range("J1").Value = "a"
        h.Execute("select J1:J2")
        h.Click("btn_FastInput3")
        Assert.Equal({"结转损益", "结转损益"}, {s.Range("J1").Value, s.Range("J2").Value})
        h.Execute("undo")
        ' A single undo restores both cells, including J2's empty value.
        Assert.Equal({"a", Nothing}, {s.Range("J1").Value, s.Range("J2").Value})

        ' An unset slot opens a dialog instead of writing; once that dialog is confirmed, the
        ' sheet is unchanged.
        WithDialogs(Sub() h.Click("btn_FastInput4"), PressOK)
        Assert.Equal({"a", Nothing}, {s.Range("J1").Value, s.Range("J2").Value})
    End Sub

    <Fact>
    Public Sub FormatSlot_AppliesFontFillNumberFormatAndBorders_UndoPutsThemBack()
        Dim h = Host.Instance()
        Dim s = AddinTests.Sheet()
        Dim vList As New List(Of InputValue), fmtList As New List(Of InputFmt)
        Input_ReadSetting(vList, fmtList)
        ' The list is zero-based, so index 1 is the slot behind btn_FastFmt2.
        With fmtList(1)
            .showName = "标题" : .name = "黑体" : .Size = 16 : .Bold = True : .Color = 255 : .ColorIndex = 3
            .BkColor = 65535 : .BkColorIndex = 6 : .NumberFormat = "#,##0"
            .borderList.Add(New InputFmt_Border With {.BorderIndex = 9, .lineStyle = 1, .weight = -4138, .color = 16711680, .colorIndex = 5})
        End With
        Input_SaveSetting(vList, fmtList)
        Automation().ImportData()

        ' A non-default font colour shows that undo restores the earlier value, not a default.
        s.Range("L1").Font.Color = 33023
        h.Execute("select K1:L1")
        h.Click("btn_FastFmt2")
        Dim r = s.Range("L1")
        Assert.Equal({"黑体", 16.0, True, 255L, 65535L, "#,##0"}, {r.Font.Name, r.Font.Size, r.Font.Bold, r.Font.Color, r.Interior.Color, r.NumberFormat})
        Assert.Equal({1, -4138, 16711680L}, {r.Borders(9).LineStyle, r.Borders(9).Weight, r.Borders(9).Color})

        h.Execute("undo")
        ' Undo restores the earlier font, the font colour set above and the default fill and
        ' number format, and removes the bottom border.
        Assert.Equal({"Calibri", 11.0, False, 33023L, 16777215L, "General"}, {r.Font.Name, r.Font.Size, r.Font.Bold, r.Font.Color, r.Interior.Color, r.NumberFormat})
        Assert.Equal(-4142, r.Borders(9).LineStyle)
    End Sub

    <Fact>
    Public Sub NumberFormats_StoredOrDefault_WithinTheUsedRange()
        Dim h = Host.Instance()
        ' A new workbook makes the used range exactly B2:B3.
        Dim s As Excel.Worksheet = h.Excel.Workbooks.Add().ActiveSheet
        Try
            s.Range("B2").Value = 1234.5
            s.Range("B3").Value = 7
            ' Empty entries fall back to the default formats; only the currency format is stored.
            Assert.True(WriteNumFmt(New List(Of String) From {"", "¥#,##0.00", ""}))
            Automation().ImportData()

            h.Execute("select B2:C9")
            h.Click("btn_FormatNum")
            ' Only cells in the used range are formatted, so B4 inside the selection stays
            ' General.
            Assert.Equal({"0.00", "0.00", "General"}, {s.Range("B2").NumberFormat, s.Range("B3").NumberFormat, s.Range("B4").NumberFormat})
            h.Click("btn_FormatNum_currence")
            Assert.Equal("¥#,##0.00", s.Range("B3").NumberFormat)
            h.Click("btn_FormatNum_date")
            Assert.Equal("m/d/yyyy", s.Range("B2").NumberFormat)
            h.Execute("undo")
            ' Undo reverts only the last click, back to the currency format.
            Assert.Equal("¥#,##0.00", s.Range("B2").NumberFormat)

            h.Execute("select E5")
            ' A selection wholly outside the used range opens a dialog and changes nothing.
            WithDialogs(Sub() h.Click("btn_FormatNum"), PressOK)
            Assert.Equal("General", s.Range("E5").NumberFormat)
        Finally
            ' Clears the stored formats, reloads them and reactivates the first workbook so later
            ' tests use the usual sheet.
            WriteNumFmt(New List(Of String) From {"", "", ""})
            NumFmt_Init_Force()
            h.Excel.Workbooks.Cast(Of Excel.Workbook)().First().Activate()
        End Try
    End Sub

    <Fact>
    Public Sub Borders_SaveAndReadBack_AnEntryWithAMissingFieldIsSkipped()
        Dim vList As New List(Of InputValue), fmtList As New List(Of InputFmt)
        Input_ReadSetting(vList, fmtList)
        fmtList(7).borderList.Clear()
        fmtList(7).borderList.Add(New InputFmt_Border With {.BorderIndex = 7, .lineStyle = 1, .weight = 2, .color = 0, .colorIndex = -4105})
        Input_SaveSetting(vList, fmtList)
        ' One border gives exactly one entry with its trailing semicolon.
        Assert.Equal("7,1,2,0,-4105;", GetSetting("Audit", "FastFmt8", "borders"))

        ' The middle entry has no lineStyle, so reading skips it and keeps the other two.
        SaveSetting("Audit", "FastFmt8", "borders", "7,1,2,0,-4105;9,,2,0,1;10,1,-4138,255,3;")
        Input_ReadSetting(vList, fmtList)
        Assert.Equal({7L, 10L}, fmtList(7).borderList.Select(Function(b) b.BorderIndex))
        Assert.Equal({1L, -4138L, 255L, 3L}, {fmtList(7).borderList(1).lineStyle, fmtList(7).borderList(1).weight, fmtList(7).borderList(1).color, fmtList(7).borderList(1).colorIndex})
    End Sub
End Class
