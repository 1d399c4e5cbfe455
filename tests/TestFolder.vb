Imports System.ComponentModel
Imports System.Reflection
Imports System.Text

''' <summary>
''' Gives each test a folder of its own, fresh settings and no saved CTU.config, and the ways the
''' window hands paths and work to the program: a drop, a worker, a message box closed.
''' </summary>
Public MustInherit Class TestFolder
    Implements IDisposable

    Protected ReadOnly Root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ctu-" & Guid.NewGuid().ToString("N"))).FullName
    Protected ReadOnly Worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    Protected ReadOnly Shared ShiftJis As Encoding = Encoding.GetEncoding(932)

    Protected Sub New()
        SettingData.Instance = Nothing
        File.Delete(ConfigPath)
        SettingData.Instance.ResultFilePath = Path.Combine(Root, "CTUResult.txt")
    End Sub

    Protected Shared ReadOnly Property ConfigPath() As String
        Get
            Return Library.UserAppDataPath & "\CTU.config"
        End Get
    End Property

    ''' <summary>
    ''' Writes a file under Root with a fixed last write time and returns its full path.
    ''' </summary>
    Protected Function Make(ByVal relative As String, ByVal content As String) As String
        Dim filePath As String = Path.Combine(Root, relative)
        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
        File.WriteAllText(filePath, content)
        File.SetLastWriteTime(filePath, New Date(2020, 1, 2, 3, 4, 5))
        Return filePath
    End Function

    ''' <summary>
    ''' Compares the two lists of roots as START does, returning go's answer and the report.
    ''' </summary>
    Protected Function Compare(ByVal side1 As String(), ByVal side2 As String(), ByRef report As String) As Boolean
        SettingData.Instance.Directorypath1 = New List(Of String)(side1)
        SettingData.Instance.Directorypath2 = New List(Of String)(side2)
        Dim checker As New DifferentChecker()
        checker.init()
        Dim ok As Boolean = checker.go(Worker, New DoWorkEventArgs(checker))
        report = If(File.Exists(SettingData.Instance.ResultFilePath), File.ReadAllText(SettingData.Instance.ResultFilePath, ShiftJis), "")
        Return ok
    End Function

    ''' <summary>
    ''' Runs the action on this thread and closes every message box it shows, returning their texts.
    ''' </summary>
    Protected Shared Function Boxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                           texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' Drops the paths onto the control as the desktop does.
    ''' </summary>
    Protected Shared Sub Drop(ByVal target As Control, ByVal ParamArray paths As String())
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub
End Class
