' Stand-in for the Windows Task Scheduler 1.0 wrapper (namespace TaskScheduler), which needs Windows.
' Only the members that Setup calls. A saved task is a text file named after the task, in the folder
' "Tasks" beside the program, holding its account name (never its password), application and trigger.

''' <summary>The scheduled tasks of this machine: the files in the task folder.</summary>
Public Class ScheduledTasks
    Friend Shared ReadOnly Property Folder() As String
        Get
            Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tasks")
        End Get
    End Property

    Public Function GetTaskNames() As String()
        If Not IO.Directory.Exists(Folder) Then Return New String() {}
        Return Array.ConvertAll(IO.Directory.GetFiles(Folder), Function(f) IO.Path.GetFileName(f))
    End Function

    Public Sub DeleteTask(ByVal Name As String)
        IO.File.Delete(IO.Path.Combine(Folder, Name))
    End Sub

    ''' <summary>As on Windows, a task of that name must not exist already.</summary>
    Public Function CreateTask(ByVal Name As String) As Task
        If IO.File.Exists(IO.Path.Combine(Folder, Name)) Then
            Throw New ArgumentException("The task """ & Name & """ already exists.")
        End If
        Return New Task(Name)
    End Function
End Class

Public Class Task
    Private _Name As String
    Private _Account As String
    Public ApplicationName As String
    Public ReadOnly Triggers As New List(Of DailyTrigger)

    Friend Sub New(ByVal Name As String)
        _Name = Name
    End Sub

    Public Sub SetAccountInformation(ByVal AccountName As String, ByVal Password As String)
        _Account = AccountName
    End Sub

    Public Sub Save()
        IO.Directory.CreateDirectory(ScheduledTasks.Folder)
        Dim Lines As New List(Of String)
        Lines.Add("Account=" & _Account)
        Lines.Add("Application=" & ApplicationName)
        For Each Trigger As DailyTrigger In Triggers
            Lines.Add("Trigger=" & Trigger.ToString())
        Next
        IO.File.WriteAllLines(IO.Path.Combine(ScheduledTasks.Folder, _Name), Lines.ToArray())
    End Sub
End Class

''' <summary>Runs every day at a time, repeating every IntervalMinutes for DurationMinutes.</summary>
Public Class DailyTrigger
    Private _Hour As Short
    Private _Minutes As Short
    Public DurationMinutes As Integer
    Public IntervalMinutes As Integer

    Public Sub New(ByVal Hour As Short, ByVal Minutes As Short)
        _Hour = Hour
        _Minutes = Minutes
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("daily {0:00}:{1:00} every {2} min for {3} min", _Hour, _Minutes, IntervalMinutes, DurationMinutes)
    End Function
End Class
