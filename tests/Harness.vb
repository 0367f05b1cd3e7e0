' Runs the program's own forms in this process: the DataFolder registry value, a fresh database per
' test made from src/YomiSEO.sql, and the stand-in site as the proxy of every request.
Imports Mono.Data.Sqlite
Imports YomiSEO.My

<Assembly: Apartment(Threading.ApartmentState.STA)>
<Assembly: NonParallelizable>

<SetUpFixture>
Public Class Harness
    Public Shared DataFolder As String
    Public Shared Site As StandInSite.Site
    ' Texts of the message boxes shown since the test began; each is closed as it appears.
    Public Shared Messages As New List(Of String)
    ' Acts on a modal dialog other than a message box, when one is open.
    Public Shared OnDialog As Action(Of Form)
    Private Shared busy As Boolean
    Private Shared WithEvents Watch As New Timer With {.Interval = 100}

    <OneTimeSetUp>
    Public Sub Start()
        Dim root As String = IO.Path.Combine(IO.Path.GetTempPath(), "yomiseo-tests-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(root, "registry"))
        DataFolder = IO.Path.Combine(root, "data") & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(DataFolder)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Dormenix.net\YomiSEO").SetValue("DataFolder", DataFolder)
        Site = New StandInSite.Site(0)
        Site.Start()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://localhost:" & Site.Port)
        Watch.Start()
    End Sub

    <OneTimeTearDown>
    Public Sub [Stop]()
        Watch.Stop()
        Site.Stop()
    End Sub

    Private Shared Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watch.Tick
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If f.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf f.Modal AndAlso OnDialog IsNot Nothing AndAlso Not busy Then
                ' Posted, so that a message box the action opens is met by the next tick.
                busy = True
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    OnDialog(f)
                                                    busy = False
                                                End Sub))
            End If
        Next
    End Sub

    ' A fresh database from the shipped schema and sample data, then any further SQL of the test.
    Public Shared Sub NewDatabase(ByVal ParamArray extra As String())
        Dim file As String = DataFolder & "YomiSEO.accdb"
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using c As New SqliteConnection("Data Source=" & file)
            c.Open()
            For Each sql As String In {IO.File.ReadAllText(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "YomiSEO.sql"))}.Concat(extra)
                Using cmd As New SqliteCommand(sql, c)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Messages.Clear()
        OnDialog = Nothing
    End Sub

    Public Shared Function Query(ByVal sql As String) As Object
        Using c As New SqliteConnection("Data Source=" & DataFolder & "YomiSEO.accdb")
            c.Open()
            Using cmd As New SqliteCommand(sql, c)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ' Runs the message loop until the condition holds, failing after the given seconds.
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > limit Then Assert.Fail("timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' Opens Regist_info as the program starts it.
    Public Shared Function OpenInfo() As YomiSEO.Regist_info
        Dim f = MyProject.Forms.Regist_info
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Closes every form the test left open.
    Public Shared Sub CloseAll()
        OnDialog = Nothing
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            f.Close()
        Next
        Application.DoEvents()
    End Sub
End Class
