Imports System.Reflection

''' <summary>
''' Starts the main window as modMain does, in a fresh application-data folder, and answers the
''' message boxes and dialogs it shows.
''' </summary>
Public Module TestHelper
    Public ReadOnly Work As String = IO.Path.Combine(IO.Path.GetTempPath(), "dpf-tests-" & Process.GetCurrentProcess().Id.ToString)
    Private run_count As Integer

    ''' <summary>A new empty folder under the test run's work folder.</summary>
    Public Function NewFolder(ByVal name As String) As String
        run_count += 1
        Dim path As String = IO.Path.Combine(Work, run_count.ToString & "-" & name)
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>Opens the main window as a first run does, with these command-line files.</summary>
    Public Function StartMain(ParamArray files As String()) As frmMain
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", NewFolder("config"))
        frmMain.large_on = False
        frmMain.dpf_on = False
        frmMain.bookmarks_visible = False
        frmMain.list_changed = False
        frmMain.open_file = ""
        no_in_files = files.Length
        For k As Integer = 0 To files.Length - 1
            in_file(k + 1) = files(k)
        Next
        Dim main As New frmMain
        main.Show()
        ' The window manager activates the window a moment later, as on a desktop.
        Dim shown As Date = Now
        Do While Form.ActiveForm IsNot main And Now < shown.AddSeconds(3)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        no_in_files = 0
        Return main
    End Function

    ''' <summary>Closes the main window without its save prompt.</summary>
    Public Sub CloseMain(ByVal main As frmMain)
        frmMain.list_changed = False
        main.Close()
        For Each f As Form In OpenForms()
            f.Close()
        Next
        Application.DoEvents()
    End Sub

    Public Function OpenForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form).ToList()
    End Function

    ''' <summary>Calls a member of the program that only its own controls reach.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim method As MethodInfo = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return method.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target)
    End Function

    ''' <summary>
    ''' Clicks, in turn, the buttons with these captions on the next message boxes or dialogs
    ''' that open, while the code that shows them runs; returns the captions of the boxes answered.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ParamArray buttons As String()) As List(Of String)
        Dim answered As New List(Of String)
        Dim before As List(Of Form) = OpenForms()
        WhileRunning(action, Sub()
                                 If answered.Count >= buttons.Length Then Return
                                 For Each f As Form In OpenForms()
                                     If before.Contains(f) OrElse Not f.Visible Then Continue For
                                     Dim b As Button = FindButton(f, buttons(answered.Count))
                                     If b IsNot Nothing Then
                                         answered.Add(f.Text)
                                         b.PerformClick()
                                         Return
                                     End If
                                 Next
                             End Sub)
        Return answered
    End Function

    ''' <summary>Runs action while a timer calls tick every 100 ms on this thread.</summary>
    Public Sub WhileRunning(ByVal action As Action, ByVal tick As Action)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() tick()
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
    End Sub

    Public Function FindButton(ByVal parent As Control, ByVal caption As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = caption Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, caption)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Writes a plain JPEG picture of this size.</summary>
    Public Function MakePicture(ByVal folder As String, ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Dim path As String = IO.Path.Combine(folder, name)
        Using bmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(path, Imaging.ImageFormat.Jpeg)
        End Using
        Return path
    End Function

    ''' <summary>The full paths of the list's items, in list order.</summary>
    Public Function ListPaths(ByVal main As frmMain) As List(Of String)
        Dim paths As New List(Of String)
        For Each item As ListViewItem In main.ListView1.Items
            Dim ti As TagItem = CType(item.Tag, TagItem)
            paths.Add(ti.FolderName & ti.FileName)
        Next
        Return paths
    End Function

    ''' <summary>
    ''' Types this text into the file name box of the next Open or Save dialog that opens while
    ''' action runs, and accepts it. Several files are given as "a" "b".
    ''' </summary>
    Public Sub ChoosingFile(ByVal action As Action, ByVal text As String)
        Dim done As Boolean
        WhileRunning(action, Sub()
                                 If done Then Return
                                 For Each f As Form In OpenForms()
                                     If Not f.GetType().FullName.EndsWith("DialogForm") OrElse Not f.Visible Then Continue For
                                     Dim name_box As ComboBox = f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                     name_box.Text = text
                                     done = True
                                     FindButton(f, If(FindButton(f, "Open") Is Nothing, "Save", "Open")).PerformClick()
                                     Return
                                 Next
                             End Sub)
    End Sub
End Module
