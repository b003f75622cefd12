Imports System.Reflection

' The program keeps one shared connection and its paths in module fields, so the tests run one
' at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module modTestHelpers

    ''' <summary>
    ''' A new folder of the test's own under the system's temp folder.
    ''' </summary>
    Public Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath, "ObvoRoTests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>
    ''' Points the program at a database in a new folder and takes the start's steps on it.
    ''' </summary>
    Public Sub StartWithNewDatabase()
        Dim sFolder As String = NewFolder()
        gsDatabaseFolder = sFolder
        gsDatabasePath = sFolder & "\data.db"
        db = Nothing
        CreateDatabase()
        ConnectToDatabase(db)
        VerifyApplicationVersion()
    End Sub

    Public Function Scalar(ByVal sSQL As String) As Object
        Return New OleDbCommand(sSQL, db).ExecuteScalar()
    End Function

    Public Sub Execute(ByVal sSQL As String)
        Call New OleDbCommand(sSQL, db).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Runs a form's private event handler, as a click on the control would.
    ''' </summary>
    Public Sub RunHandler(ByVal oForm As Form, ByVal sHandler As String)
        oForm.GetType.GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, {oForm, EventArgs.Empty})
    End Sub

    Public Sub Tick(ByVal oTimer As Timer)
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oTimer, {EventArgs.Empty})
    End Sub

End Module
