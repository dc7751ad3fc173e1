' Stand-in for the Exceptionless error-reporting client. Written from the program's calls only.
' There is no server: each event that is not cancelled is kept as one UTF-8 text file in
' <LocalApplicationData>/Exceptionless/reports.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text

Namespace Exceptionless

    ''' <summary>Without a server there are no sessions to keep.</summary>
    Public Class ExceptionlessConfiguration
        Public Sub UseSessions()
        End Sub
    End Class

    Public Class EventSubmittingEventArgs
        Inherits EventArgs

        Public Sub New(ev As Models.Event, isUnhandledError As Boolean)
            Me.Event = ev
            Me.IsUnhandledError = isUnhandledError
        End Sub

        Public ReadOnly Property [Event] As Models.Event
        Public ReadOnly Property IsUnhandledError As Boolean
        Public Property Cancel As Boolean
    End Class

    Public Class ExceptionlessClient
        Public Shared ReadOnly Property [Default] As New ExceptionlessClient()
        Public ReadOnly Property Configuration As New ExceptionlessConfiguration()
        Public Event SubmittingEvent As EventHandler(Of EventSubmittingEventArgs)
        Private registered As Boolean
        Private ReadOnly gate As New Object()

        ''' <summary>Folder where reports are kept.</summary>
        Public Shared ReadOnly Property ReportsFolder As String =
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Exceptionless", "reports")

        ''' <summary>Hooks unhandled errors of the UI thread and of other threads. showDialog is ignored.</summary>
        Public Sub Register(Optional showDialog As Boolean = True)
            If registered Then Return
            registered = True
            Try
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
            Catch
                ' Not allowed once a window exists; Application.ThreadException is still raised.
            End Try
            AddHandler Application.ThreadException, Sub(s, e) SubmitError(e.Exception, True)
            AddHandler AppDomain.CurrentDomain.UnhandledException,
                Sub(s, e) SubmitError(TryCast(e.ExceptionObject, Exception), True)
        End Sub

        Private Sub SubmitError(ex As Exception, unhandled As Boolean)
            If ex IsNot Nothing Then SubmitEvent(Models.Event.FromException(ex), unhandled)
        End Sub

        ''' <summary>Raises SubmittingEvent, then keeps the event as a report unless cancelled.</summary>
        Public Sub SubmitEvent(ev As Models.Event, Optional isUnhandledError As Boolean = False)
            Dim args As New EventSubmittingEventArgs(ev, isUnhandledError)
            Try
                RaiseEvent SubmittingEvent(Me, args)
            Catch ex As Exception
                Console.Error.WriteLine("Exceptionless stand-in: SubmittingEvent handler failed: " & ex.ToString())
            End Try
            If args.Cancel Then Return
            Try
                ' The report is written synchronously on the submitting thread, whereas
                ' Exceptionless queues events and sends them to its server in the background.
                SyncLock gate
                    Directory.CreateDirectory(ReportsFolder)
                    Dim file = Path.Combine(ReportsFolder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & Guid.NewGuid().ToString() & ".txt")
                    System.IO.File.WriteAllText(file, ev.ToReport(isUnhandledError), New UTF8Encoding(False))
                End SyncLock
            Catch ex As Exception
                Console.Error.WriteLine("Exceptionless stand-in: report not written: " & ex.Message)
            End Try
        End Sub
    End Class

    Public Class EventBuilder
        Private ReadOnly Client As ExceptionlessClient, Target As Models.Event

        Public Sub New(client As ExceptionlessClient, target As Models.Event)
            Me.Client = client
            Me.Target = target
        End Sub

        Public Function AddTags(ParamArray tags As String()) As EventBuilder
            ' Tags is a List here, so a repeated tag is kept twice, whereas Exceptionless keeps
            ' tags in a set and drops duplicates.
            If tags IsNot Nothing Then Target.Tags.AddRange(tags.Where(Function(t) Not String.IsNullOrEmpty(t)))
            Return Me
        End Function

        Public Function AddObject(data As Object, Optional name As String = Nothing) As EventBuilder
            Target.AddObject(data, name)
            Return Me
        End Function

        ''' <summary>Submits as a handled error (IsUnhandledError False).</summary>
        Public Sub Submit()
            Client.SubmitEvent(Target, False)
        End Sub
    End Class

    Public Module ExceptionlessExtensions
        <Extension>
        Public Function ToExceptionless(exception As Exception) As EventBuilder
            Return New EventBuilder(ExceptionlessClient.Default, Models.Event.FromException(exception))
        End Function
    End Module

End Namespace

Namespace Exceptionless.Models

    Public Class [Event]
        ''' <summary>"error" for exceptions; "404" would mark a not-found event.</summary>
        Public Property Type As String = "error"
        Public Property [Error] As Global.Exceptionless.Models.Data.Error
        Public ReadOnly Property Tags As New List(Of String)
        ''' <summary>Objects added with AddObject: name to readable text.</summary>
        Public ReadOnly Property Objects As New List(Of KeyValuePair(Of String, String))
        Public Property UserEmail As String
        Public Property UserDescription As String

        Public ReadOnly Property IsNotFound As Boolean
            Get
                Return Type = "404"
            End Get
        End Property

        Friend Shared Function FromException(ex As Exception) As [Event]
            Return New [Event] With {.Error = Global.Exceptionless.Models.Data.Error.FromException(ex)}
        End Function

        Public Function GetError() As Global.Exceptionless.Models.Data.Error
            Return [Error]
        End Function

        Public Sub AddObject(value As Object, Optional name As String = Nothing)
            If String.IsNullOrEmpty(name) Then name = If(value Is Nothing, "null", value.GetType().Name)
            ' A second object with the same name adds another entry here, where Exceptionless
            ' stores objects in its Data dictionary by name, so the later one replaces the
            ' earlier.
            Objects.Add(New KeyValuePair(Of String, String)(name, Describe(value)))
        End Sub

        Public Sub SetUserDescription(emailAddress As String, description As String)
            UserEmail = emailAddress
            UserDescription = description
        End Sub

        ' ToString for simple values; "Name=Value, ..." of public fields and properties otherwise.
        Private Shared Function Describe(value As Object) As String
            If value Is Nothing Then Return "(null)"
            Dim t = value.GetType()
            If TypeOf value Is String OrElse t.IsPrimitive OrElse t.IsEnum OrElse
               t.GetMethod("ToString", System.Type.EmptyTypes).DeclaringType IsNot GetType(Object) AndAlso
               t.GetMethod("ToString", System.Type.EmptyTypes).DeclaringType IsNot GetType(ValueType) Then Return value.ToString()
            If TypeOf value Is IEnumerable Then
                Return "[" & String.Join(", ", CType(value, IEnumerable).Cast(Of Object)().Select(Function(o) If(o, "(null)").ToString())) & "]"
            End If
            Dim parts As New List(Of String)
            For Each m In t.GetMembers(BindingFlags.Public Or BindingFlags.Instance)
                Dim v As Object
                Try
                    Select Case m.MemberType
                        Case MemberTypes.Field : v = CType(m, FieldInfo).GetValue(value)
                        Case MemberTypes.Property
                            Dim p = CType(m, PropertyInfo)
                            If Not p.CanRead OrElse p.GetIndexParameters().Length > 0 Then Continue For
                            v = p.GetValue(value, Nothing)
                        Case Else : Continue For
                    End Select
                Catch ex As Exception
                    v = "(" & ex.GetType().Name & ")"
                End Try
                parts.Add(m.Name & "=" & If(v, "(null)").ToString())
            Next
            Return If(parts.Count = 0, value.ToString(), String.Join(", ", parts))
        End Function

        Friend Function ToReport(unhandled As Boolean) As String
            Dim sb As New StringBuilder()
            Dim err = [Error]
            sb.AppendLine("Type: " & If(err Is Nothing, Type, err.Type))
            sb.AppendLine("Message: " & err?.Message)
            sb.AppendLine("Code: " & err?.Code)
            sb.AppendLine("Unhandled: " & unhandled.ToString())
            If err IsNot Nothing Then
                For Each f In err.StackTrace
                    sb.AppendLine("Frame: " & f.ToString())
                Next
            End If
            sb.AppendLine("Tags: " & String.Join(", ", Tags))
            For Each o In Objects
                sb.AppendLine(o.Key & ": " & o.Value)
            Next
            sb.AppendLine("User email: " & UserEmail)
            sb.AppendLine("User description: " & UserDescription)
            Return sb.ToString()
        End Function
    End Class

End Namespace

Namespace Exceptionless.Models.Data

    Public Class [Error]
        Public Property Type As String
        Public Property Message As String
        Public Property Code As String
        Public ReadOnly Property StackTrace As New List(Of StackFrame)

        Friend Shared Function FromException(ex As Exception) As [Error]
            Dim e As New [Error] With {.Type = ex.GetType().FullName, .Message = ex.Message, .Code = ex.HResult.ToString()}
            ' InnerException is not captured, unlike Exceptionless, whose Error model nests it as
            ' Inner; frames here also carry no file name or line number.
            For Each f In New System.Diagnostics.StackTrace(ex, False).GetFrames() ' Nothing when never thrown
                Dim m = f?.GetMethod()
                If m Is Nothing Then Continue For
                Dim t = m.DeclaringType
                Do While t IsNot Nothing AndAlso t.DeclaringType IsNot Nothing
                    t = t.DeclaringType
                Loop
                e.StackTrace.Add(New StackFrame With {.Name = m.Name, .DeclaringType = m.DeclaringType?.FullName,
                                                      .DeclaringNamespace = If(t?.Namespace, "")})
            Next
            Return e
        End Function
    End Class

    Public Class StackFrame
        Public Property Name As String
        Public Property DeclaringType As String
        Public Property DeclaringNamespace As String

        Public Overrides Function ToString() As String
            Return DeclaringType & "." & Name & " (namespace " & DeclaringNamespace & ")"
        End Function
    End Class

End Namespace
