Imports System.Drawing
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the forms as a user would, from a timer that ticks inside the interface's own wait loop.</summary>
Friend Module Ui
    Friend ReadOnly Latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)

    ''' <summary>What went wrong in a form step; the step then closes its form, so that the wait ends.</summary>
    Friend Failure As Exception

    ''' <summary>Runs act on the named form once it is shown.</summary>
    Sub WhenOpen(formName As String, act As Action(Of Form))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms(formName)
                               If f IsNot Nothing AndAlso f.Visible Then
                                   t.Stop()
                                   Try
                                       act(f)
                                   Catch ex As Exception
                                       Failure = ex
                                       f.Close()
                                   End Try
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Rethrows what went wrong in a form step.</summary>
    Sub CheckSteps()
        Dim failed As Exception = Failure
        Failure = Nothing
        If failed IsNot Nothing Then Throw New Exception("Form step failed", failed)
    End Sub

    Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Sub Click(parent As Control, name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    ''' <summary>Opens a picture's context menu and clicks the named item.</summary>
    Sub MenuClick(picture As Control, item As String)
        ' As a right-click does, the menu learns which control it was opened on.
        GetType(ContextMenuStrip).GetMethod("SetSourceControl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(picture.ContextMenuStrip, {picture})
        picture.ContextMenuStrip.Show(picture, Point.Empty)
        picture.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = item).PerformClick()
        picture.ContextMenuStrip.Close()
    End Sub

    Function Message(text As String) As Byte()
        Return Latin1.GetBytes(text)
    End Function

    ''' <summary>A fresh working folder holding c:/temp and c:/Temp, where the code writes its JSON.</summary>
    Function WorkFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(dir, "c:", "temp"))
        Directory.CreateDirectory(Path.Combine(dir, "c:", "Temp"))
        Directory.SetCurrentDirectory(dir)
        Return dir
    End Function

    Sub SaveImage(file As String, color As Color)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using b As New Bitmap(60, 80), g As Graphics = Graphics.FromImage(b)
            g.Clear(color)
            b.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ''' <summary>Starts a stand-in program. Mono names a process after the runtime's file, so it runs on a copy of the runtime named after the program.</summary>
    Function StartProgram(name As String) As Process
        Dim runtime As String = Path.Combine(Path.GetTempPath(), name)
        If Not File.Exists(runtime) Then File.Copy("/usr/bin/mono-sgen", runtime)
        Return Process.Start(runtime, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name & ".exe"))
    End Function

    ''' <summary>Waits until a program is found, or not found, by its process name.</summary>
    Sub WaitFor(name As String, running As Boolean)
        Dim until As DateTime = Now.AddSeconds(20)
        While (Process.GetProcessesByName(name).Length > 0) <> running AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
    End Sub
End Module
