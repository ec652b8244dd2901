Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the program's windows as a user would: runs an action on the test's thread while
''' another thread answers, in order, the windows that it opens, and keeps what each one said.
''' </summary>
Friend Module Ui

    Friend Class Answer
        Public Title As String
        Public Act As Action(Of Form)
    End Class

    ''' <summary>Answers the window titled strTitle with act, run on that window's thread.</summary>
    Function Reply(ByVal strTitle As String, ByVal act As Action(Of Form)) As Answer
        Return New Answer With {.Title = strTitle, .Act = act}
    End Function

    ''' <summary>Answers the window titled strTitle by clicking its button strButton.</summary>
    Function Click(ByVal strTitle As String, ByVal strButton As String) As Answer
        Return Reply(strTitle, Sub(f) Find(Of Button)(f, strButton).PerformClick())
    End Function

    ''' <summary>The control of type T on c whose text (without "&amp;") is strText.</summary>
    Function Find(Of T As Control)(ByVal c As Control, ByVal strText As String) As T
        For Each lCtl As Control In c.Controls
            If TypeOf lCtl Is T AndAlso lCtl.Text.Replace("&", "") = strText Then Return lCtl
            Dim lFound As T = Find(Of T)(lCtl, strText)
            If lFound IsNot Nothing Then Return lFound
        Next
        Return Nothing
    End Function

    ''' <summary>A private field of the program's object, such as frmEmpExe's lbooProcessing.</summary>
    Function Field(ByVal obj As Object, ByVal strName As String) As Object
        Return obj.GetType().GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj)
    End Function

    Private Function Shown() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToArray()
        Catch ex As InvalidOperationException
            Return New Form() {}
        End Try
    End Function

    ''' <summary>
    ''' Runs act, answering the windows it opens with answers in order, then waits until every
    ''' answer has run and done holds. Returns "title: text" of each window answered.
    ''' </summary>
    Function Run(ByVal act As Action, ByVal done As Func(Of Boolean), ByVal ParamArray answers As Answer()) As List(Of String)
        Dim lSaid As New List(Of String)
        Dim lResults As New List(Of IAsyncResult)
        Dim booStop As Boolean = False
        Dim dtLimit As Date = Now.AddSeconds(30)
        ' Closing the open dialogs lets an act that waits on an unexpected window return.
        Dim CloseDialogs As Action =
            Sub()
                For Each lForm As Form In Shown().Where(Function(f) f.Modal)
                    lForm.BeginInvoke(Sub() lForm.Close())
                Next
            End Sub
        Dim lWatcher As New Thread(
            Sub()
                Dim lLast As IAsyncResult = Nothing, lBefore As Form() = {}
                For Each lAns As Answer In answers
                    Dim lForm As Form = Nothing
                    Do While lForm Is Nothing
                        If booStop Then Return
                        If Now > dtLimit Then
                            CloseDialogs()
                            Return
                        End If
                        Thread.Sleep(50)
                        lForm = Shown().LastOrDefault(Function(f) f.Text = lAns.Title AndAlso
                            (lLast Is Nothing OrElse lLast.IsCompleted OrElse Not lBefore.Contains(f)))
                    Loop
                    Thread.Sleep(150)
                    Dim strText As Object = lForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(lForm)
                    SyncLock lSaid
                        lSaid.Add(lForm.Text & ": " & strText)
                    End SyncLock
                    lBefore = Shown()
                    Dim lAct As Action(Of Form) = lAns.Act, lTarget As Form = lForm
                    lLast = lForm.BeginInvoke(Sub() lAct(lTarget))
                    SyncLock lResults
                        lResults.Add(lLast)
                    End SyncLock
                Next
            End Sub)
        lWatcher.IsBackground = True
        lWatcher.Start()
        act()
        Do Until lWatcher.Join(0) AndAlso lResults.All(Function(r) r.IsCompleted) AndAlso (done Is Nothing OrElse done())
            Application.DoEvents()
            Thread.Sleep(20)
            If Now > dtLimit Then
                booStop = True
                CloseDialogs()
                Throw New TimeoutException("Windows answered: " & String.Join(" | ", lSaid) & "; still open: " &
                    String.Join(" | ", Shown().Select(Function(f) f.Text)))
            End If
        Loop
        Return lSaid
    End Function

    ''' <summary>A new empty folder, made the current one, as where the user starts the program.</summary>
    Function NewFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "CybeDorTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Directory.SetCurrentDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>The text of a CybeDor.ini, plain, holding these "KEY=value" lines.</summary>
    Function IniText(ByVal ParamArray strLines As String()) As String
        Return "#" & vbCrLf & "FILE_PATH=" & vbCrLf & String.Join(vbCrLf, strLines) & vbCrLf
    End Function

    ''' <summary>
    ''' Opens a main window in a new folder whose CybeDor.ini holds strIni, runs test on it and closes it.
    ''' </summary>
    Sub WithWindow(ByVal strIni As String, ByVal test As Action(Of frmEmpExe, String))
        Dim strDir As String = NewFolder()
        If strIni IsNot Nothing Then File.WriteAllText("CybeDor.ini", strIni)
        Dim lForm As New frmEmpExe
        Try
            lForm.Show()
            Application.DoEvents()
            test(lForm, strDir)
        Finally
            ' Under Mono a dialog left to the finalizer lays out its owner again, so that runs
            ' while the main window is still there.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            lForm.Close()
            lForm.Dispose()
        End Try
    End Sub

    ''' <summary>The text of a file that clsDebugLog writes from other threads, once strPattern matches.</summary>
    Function ReadWhen(ByVal strFile As String, ByVal strPattern As String) As String
        Dim dtLimit As Date = Now.AddSeconds(5)
        Do
            Dim strText As String = If(File.Exists(strFile), File.ReadAllText(strFile), "")
            If Text.RegularExpressions.Regex.IsMatch(strText, strPattern) OrElse Now > dtLimit Then Return strText
            Thread.Sleep(50)
        Loop
    End Function
End Module
