' Stand-in for the maker's own libraries, which this repository does not hold: only the members
' that DravaNia calls.
Namespace Common.Messaging
    ''' <summary>
    ''' Stands in for the maker's notification service: writes "subject: body" to standard output.
    ''' </summary>
    Public Module SendMessage
        Public Sub SendMessage(ByVal subject As String, ByVal body As String)
            Console.WriteLine(subject & ": " & body)
        End Sub
    End Module
End Namespace

Namespace Mail.Common
    Public Module Performance
        Private Const CATEGORY = "Torsafen Mail"

        Public Sub InstallCounters()
            PerformanceCounterCategory.Create(CATEGORY, "Torsafen Mail", PerformanceCounterCategoryType.SingleInstance, "Messages", "Messages handled")
        End Sub

        Public Sub UnInstallCounters()
            If PerformanceCounterCategory.Exists(CATEGORY) Then PerformanceCounterCategory.Delete(CATEGORY)
        End Sub
    End Module

    Public Module Functions
        ''' <summary>
        ''' The folder that holds the installed assemblies.
        ''' </summary>
        Public Function GetApplicationDirectory() As String
            Return IO.Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath)
        End Function
    End Module
End Namespace
