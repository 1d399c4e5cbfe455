Imports System.Threading

Public Class FormTests
    Inherits TestFolder

    ''' <summary>
    ''' Returns the text of every subitem of a list row, the first being the item's own text.
    ''' </summary>
    Private Shared Function Cells(ByVal item As ListViewItem) As String()
        Return item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()
    End Function

    <Fact>
    Public Sub StartShowsSavedOptionsAndClosingSavesThem()
        With SettingData.Instance
            .CheckDateTime = True : .TimeDelay = 7 : .CheckBinComp = True : .CheckAllBin = True : .BinaryCompSize = 50
            .DoOverWrite = True : .SendMail = True : .MailAddress = "user@example.com"
        End With
        Assert.True(SettingData.SaveToXmlFile())
        ' Clearing Instance after saving leaves no live settings object, so what the form shows
        ' has to come back through the saved config.
        SettingData.Instance = Nothing

        Using form As New Form1()
            Assert.True(form.CheckDateTime_CheckBox.Checked)
            Assert.Equal(7D, form.TimeDelay_NumericUpDown.Value)
            Assert.True(form.CheckAllBin_RadioButton.Checked)
            Assert.Equal(50D, form.BinaryCompSize_NumericUpDown.Value)
            Assert.True(form.DoOverWrite_CheckBox.Checked)
            Assert.Equal("user@example.com", form.MailAddress_TextBox.Text)

            ' The edits go through the controls, and closing is expected to save them; the values
            ' are read back from the file after Instance is cleared again.
            form.Show()
            form.TimeDelay_NumericUpDown.Value = 9
            ' Selecting the hash option is expected to leave CheckAllBin False in the saved
            ' settings.
            form.CheckAllHash_RadioButton.Checked = True
            form.Close()
        End Using
        SettingData.Instance = Nothing

        Assert.True(SettingData.LoadFromXmlFile())
        Assert.Equal(9, SettingData.Instance.TimeDelay)
        Assert.True(SettingData.Instance.CheckAllHash)
        Assert.False(SettingData.Instance.CheckAllBin)
        Assert.True(SettingData.Instance.SendMail)
    End Sub

    <Fact>
    Public Sub CompareListsTakeNewExistingPathsOnly()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Root, "A")).FullName
        Dim oneFile As String = Make("f.txt", "x"), missing As String = Path.Combine(Root, "missing")

        Using form As New Form1()
            form.Show()
            ' Drop invokes OnDragDrop by reflection, as a drag from the desktop would.
            Drop(form.Directory1_ListView, folder, oneFile)
            ' folder.ToUpper() is refused as already chosen, so the duplicate check ignores case;
            ' missing is refused as absent, with its path on a second line.
            Dim texts As List(Of String) = Boxes(Sub() Drop(form.Directory1_ListView, folder.ToUpper(), missing))

            Assert.Equal({"すでに選択されています。", "選択されたディレクトリ/ファイルは存在しません。" & vbCrLf & missing}, texts)
            ' Both refusals leave the list at the two paths from the first drop.
            Assert.Equal(2, form.Directory1_ListView.Items.Count)
            form.Directory1_ListView.Items(0).Selected = True
            ' Deleting the selected first row leaves only the file.
            form.Directory1Delete_Button.PerformClick()
            Assert.Equal({oneFile}, Cells(Assert.Single(form.Directory1_ListView.Items.Cast(Of ListViewItem))))

            Drop(form.Directory2_ListView, folder, oneFile)
            ' AllDelete empties the list without any row selected.
            form.Directory2AllDelete_Button.PerformClick()
            Assert.Empty(form.Directory2_ListView.Items)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CompareStartRefusesEmptyListMissingPathAndUnwritableReport()
        Dim side1 As String = Directory.CreateDirectory(Path.Combine(Root, "A")).FullName
        Dim side2 As String = Directory.CreateDirectory(Path.Combine(Root, "B")).FullName

        Using form As New Form1()
            form.Show()
            ' With nothing dropped yet, the start is refused because side 1 is empty.
            Assert.Equal({"Directory/File1に何も入力されていません。"}, Boxes(Sub() form.CompStart_Button.PerformClick()))

            Drop(form.Directory1_ListView, side1)
            Drop(form.Directory2_ListView, side2)
            ' side2 is removed after it was dropped, so it is found missing when the start is
            ' pressed, not at the drop.
            Directory.Delete(side2)
            Assert.Equal({"Directory/File2に入力されたパスは存在しません。" & vbCrLf & side2}, Boxes(Sub() form.CompStart_Button.PerformClick()))

            Directory.CreateDirectory(side2)
            ' The report path comes from the text box once the box is ticked, and a path under
            ' folders that don't exist cannot be opened.
            form.ResultFilePath_CheckBox.Checked = True
            form.ResultFilePath_TextBox.Text = Path.Combine(Root, "no", "such", "CTUResult.txt")
            Assert.StartsWith("チェック結果出力ファイルのオープンに失敗しました。", Assert.Single(Boxes(Sub() form.CompStart_Button.PerformClick())))

            ' None of the three refusals may leave the background worker running.
            Assert.False(form.bgWorker1.IsBusy)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CopyListShowsSourcesWithSizesAndRefusesDuplicatesAndParents()
        Dim folder As String = Path.GetDirectoryName(Make("src/folder/a.txt", "12345"))
        Make("src/folder/sub/b.txt", "123")
        Dim oneFile As String = Make("src/c.txt", "1234567")
        Dim dest As String = Directory.CreateDirectory(Path.Combine(Root, "dest")).FullName

        Using form As New Form1()
            form.Show()
            ' The copy controls are on TabPage3; dropping onto the destination box sets it and
            ' fills the free-space label read next.
            form.Tab.SelectedTab = form.TabPage3
            Drop(form.DestDirectory_TextBox, dest)
            ' free is the figure shown before any source is added; the 15 bytes of sources are
            ' expected to bring the after-copy label down to free - 15.
            Dim free As Long = CLng(form.FreeSpaceSize_Label.Text)
            Drop(form.SourcePath_ListView, folder, oneFile)
            ' A folder whose path is only the start of the destination's name is no parent of it.
            Dim prefix As String = Directory.CreateDirectory(Path.Combine(Root, "des")).FullName
            ' Three drops at once: other/c.txt repeats the name c.txt of a chosen source, Root is
            ' a parent of dest, and prefix only begins dest's name, so it is accepted.
            Dim texts As List(Of String) = Boxes(Sub() Drop(form.SourcePath_ListView, Make("other/c.txt", "x"), Root, prefix))

            Dim rows As List(Of String()) = form.SourcePath_ListView.Items.Cast(Of ListViewItem).Select(AddressOf Cells).ToList()
            ' Rows show name, size and type; the folder's 8 is a.txt's 5 bytes plus sub/b.txt's 3,
            ' counted through every subfolder.
            Assert.Equal({"folder", "8", "File folder"}, rows(0).Take(3))
            Assert.Equal({"c.txt", "7", "TXT File"}, rows(1).Take(3))
            ' The fifth cell holds the full path, and prefix was taken as the third source.
            Assert.Equal({folder, oneFile, prefix}, rows.Select(Function(r) r(4)))
            ' SourceSize adds up the sources: 8 + 7 + 0 for the empty prefix folder = 15.
            Assert.Equal("15", form.SourceSize_Label.Text)
            Assert.Equal((free - 15).ToString(), form.AfterCopyFreeSpaceSize_Label.Text)
            Assert.Equal({"すでに選択されています。" & vbCrLf & "c.txt", "コピー先ディレクトリの親ディレクトリは設定できません。" & vbCrLf & "Path:" & Root}, texts)

            form.SourcePath_ListView.Items(0).Selected = True
            form.SourceDelete_Button.PerformClick()
            ' Removing the folder row leaves only c.txt's 7 bytes.
            Assert.Equal("7", form.SourceSize_Label.Text)
            form.SourceAllDelete_Button.PerformClick()
            Assert.Equal("0", form.SourceSize_Label.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CopyStartRefusesMissingDestinationAndEmptySourceList()
        Using form As New Form1()
            form.Show()
            form.Tab.SelectedTab = form.TabPage3
            ' With no destination chosen, the missing destination is reported before the empty
            ' source list is.
            Assert.Equal({"コピー先ディレクトリに選択されているパスは存在しません。"}, Boxes(Sub() form.CopyStart_Button.PerformClick()))

            Drop(form.DestDirectory_TextBox, Root)
            Assert.Equal({"コピー元ディレクトリ/ファイルを選択してください。"}, Boxes(Sub() form.CopyStart_Button.PerformClick()))

            Assert.False(form.bgWorker2.IsBusy)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsProductAndVersion()
        Using about As New AboutCTU()
            about.Show()
            ' The product name is read from the assembly's attribute and is expected to be CTU.
            Assert.Equal("CTU", about.ProductName_Label.Text)
            Assert.Equal("Version " & GetType(AboutCTU).Assembly.GetName().Version.ToString(), about.Version_Label.Text)
            Assert.NotNull(about.Logo_PictureBox.Image)
            about.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExitMenuSavesOptions()
        ' The window runs its own message loop, as at start, so that Application.Exit ends that one.
        Dim ui As New Thread(Sub()
                                 Dim form As New Form1()
                                 AddHandler form.Shown, Sub()
                                                            ' Shown fires once the loop is running; the change
                                                            ' goes through the control before the exit menu item
                                                            ' is clicked.
                                                            form.TimeDelay_NumericUpDown.Value = 4
                                                            form.終了ToolStripMenuItem.PerformClick()
                                                        End Sub
                                 Application.Run(form)
                             End Sub)
        ui.Start()
        ' The thread ending within 30 seconds shows Application.Exit stopped that loop; a hang
        ' fails the test instead of blocking it.
        Assert.True(ui.Join(30000))

        ' Reading back TimeDelay 4 from the file shows the exit menu saved the options.
        Assert.True(SettingData.LoadFromXmlFile())
        Assert.Equal(4, SettingData.Instance.TimeDelay)
    End Sub

End Class
