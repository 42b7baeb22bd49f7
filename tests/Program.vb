''' <summary>
''' Runs every Public Shared Sub of the test modules on the UI thread, each in a fresh MainForm where
''' it asks for one, and prints the plain line 'N passed, N failed'.
''' </summary>
Module Program
    <STAThread()>
    Function Main() As Integer
        Dim Passed As Integer = 0
        Dim Failed As Integer = 0
        For Each Group As Type In {GetType(MainWindowTests), GetType(PreviewTests), GetType(ProjectFileTests), GetType(FontExportTests)}
            For Each Test As Reflection.MethodInfo In Group.GetMethods(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                Try
                    Test.Invoke(Nothing, Nothing)
                    Passed += 1
                    Console.WriteLine("PASS " & Group.Name & "." & Test.Name)
                Catch ex As Reflection.TargetInvocationException
                    Failed += 1
                    Console.WriteLine("FAIL " & Group.Name & "." & Test.Name & ": " & ex.InnerException.Message)
                End Try
                For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Open.Dispose()
                Next
            Next
        Next
        If Directory.Exists(TempRoot) Then Directory.Delete(TempRoot, True)
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function

    ''' <summary>Opens the program's main window as the program does, and lets it settle.</summary>
    Function OpenMainForm() As MainForm
        Dim Form As New MainForm
        Form.Show()
        Pump(Function() False, 300)
        Return Form
    End Function

    ''' <summary>Runs the message loop until Done is true or Milliseconds have passed.</summary>
    Sub Pump(ByVal Done As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 5000)
        Dim Until As Date = Date.Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until Done() Or Date.Now > Until
    End Sub

    Sub Check(ByVal Condition As Boolean, ByVal What As String)
        If Not Condition Then Throw New Exception(What)
    End Sub

    ''' <summary>Counts the pixels of Image inside Area for which Test is true.</summary>
    Function CountPixels(ByVal Image As Bitmap, ByVal Test As Func(Of Color, Boolean), Optional ByVal Area As Rectangle = Nothing) As Integer
        If Area.IsEmpty Then Area = New Rectangle(0, 0, Image.Width, Image.Height)
        Dim Count As Integer = 0
        For y As Integer = Area.Top To Area.Bottom - 1
            For x As Integer = Area.Left To Area.Right - 1
                If Test(Image.GetPixel(x, y)) Then Count += 1
            Next
        Next
        Return Count
    End Function

    ReadOnly TempRoot As String = Path.Combine(Path.GetTempPath(), "fm-tests-" & Guid.NewGuid.ToString("N"))

    Function NewTempFolder() As String
        Dim Folder As String = Path.Combine(TempRoot, Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function
End Module
