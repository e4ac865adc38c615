Imports System.IO
Imports System.Reflection
Imports RenleTro.CabineTRACK.Utilities
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts frmMain as the program does, on an item library, printer spool file and reader tag file
''' made for the test, and reaches its private parts by name.
''' </summary>
Friend NotInheritable Class Harness
    Implements IDisposable

    Public Const Library As String = "R-1,W1234567,24,36,L" & vbLf & "R-2,X7654321,30,48,W" & vbLf
    ''' <summary>
    ''' Each harness gets a fresh random folder under the temp path, so its files never meet another
    ''' test's, and Dispose deletes the folder with everything in it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Form As frmMain

    ''' <summary>
    ''' Leaving tags as Nothing writes no tag file, so the reader address names a file that does not
    ''' exist. Passing printer as False leaves out the spool file, which StatusLineShowsEachDevice
    ''' shows as a coral printer status.
    ''' </summary>
    Public Sub New(Optional library As String = Harness.Library, Optional tags As String = Nothing, Optional printer As Boolean = True)
        Directory.CreateDirectory(Folder)
        File.WriteAllText(FilePath("items.csv"), library)
        If printer Then File.WriteAllText(Spool, "")
        If tags IsNot Nothing Then File.WriteAllText(FilePath("tags"), tags)
        ' These settings are made before frmMain is built and shown, so its start-up finds the
        ' library, spool and tag files made above.
        App.Configuration.ItemLibraryPath = FilePath("items.csv")
        App.Configuration.PrinterName = Spool
        App.Configuration.ReaderAddress = FilePath("tags")
        ' The value stored is what EncryptString makes of "secret", so the password dialog in
        ' OptionsAreEditableOnlyAfterTheRightPassword accepts "secret" and nothing else.
        App.Configuration.AdministratorPassword = EncryptString("secret")
        Form = New frmMain()
        ' The library load starts when the window is shown; wait until it has ended.
        Dim loaded As Boolean = False
        ' The handler is attached before Show, so a load that finishes at once still sets the
        ' flag.
        AddHandler Form.bgwRetrieveRFIDTable.RunWorkerCompleted, Sub() loaded = True
        Form.Show()
        ' The test starts only once the completed event has fired, the form is enabled again and
        ' the loading panel is hidden.
        WaitFor(Function() loaded AndAlso Form.Enabled AndAlso Not Form.ppLoading.Visible)
    End Sub

    Public ReadOnly Property Spool As String
        Get
            Return FilePath("spool")
        End Get
    End Property

    Public Function FilePath(name As String) As String
        Return Path.Combine(Folder, name)
    End Function

    ''' <summary>
    ''' The spool holds one line for each label written, which the print tests count and decode.
    ''' </summary>
    Public Function SpoolLines() As String()
        Return File.ReadAllLines(Spool)
    End Function

    ''' <summary>Runs the window's message loop until the condition holds.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10)
        ' The condition is checked before any pumping, so one that already holds returns at once.
        ' Otherwise messages are pumped in 20 ms steps until the deadline, which defaults to 10
        ' seconds, and then a TimeoutException is thrown.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Throw New TimeoutException("condition not met")
            Pump(20)
        Loop
    End Sub

    ''' <summary>
    ''' DoEvents lets the form's timers, worker completions and marshalled updates run on the test
    ''' thread. The loop runs at least once, even for 0 ms.
    ''' </summary>
    Public Sub Pump(milliseconds As Integer)
        Dim deadline As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While DateTime.Now < deadline
    End Sub

    ''' <summary>
    ''' Looks up a non-public method of frmMain by name. If no method has that name, GetMethod
    ''' returns Nothing and the call fails, and a name with overloads makes GetMethod throw.
    ''' </summary>
    Public Function [Call](name As String, ParamArray args() As Object) As Object
        Return GetType(frmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Form, args)
    End Function

    ''' <summary>
    ''' Reads private instance fields only and returns them as Object; callers cast the result.
    ''' </summary>
    Public Function Field(name As String) As Object
        Return GetType(frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form)
    End Function

    Public Sub SetField(name As String, value As Object)
        GetType(frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Form, value)
    End Sub

    ''' <summary>
    ''' Close is skipped when a test has already disposed the form, as mnuExit does in
    ''' ClosingStopsReaderAndPrinter.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Close()
        Form.Dispose()
        Directory.Delete(Folder, True)
    End Sub
End Class
