' Appends timestamped lines to a per-run log file under MyDataPath. SetTrace must run first: it
' creates the lock and picks the file through SetTraceFileName. SafeTracer and SafeTracerEx take
' that lock for up to 5 seconds, prefix caller names from the stack, and pass the line to Tracer,
' which reopens and closes the file for every line. All errors are swallowed, so a failed write
' just loses that line.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Threading

Module modTrace

    Private traceFileName1 As String
    Private tracerLock As Object
    Private tr2 As New TextWriterTraceListener("WelsaLio.txt")
    Private timer As System.Threading.Timer

    Public WSLogPath As String = "C:\Inetpub\wwwroot\welsalio\WelsaLioWebService\log\"

    Public Sub SetTrace(Optional ByVal name As String = "")
        Try
            ' A Nothing ConfigPath means the app paths are not yet set up.
            If ConfigPath Is Nothing Then SetAppPath()
            ' Until this runs the lock is Nothing, and SafeTracer's TryEnter throws into its
            ' silent catch, so nothing is logged.
            If tracerLock Is Nothing Then
                tracerLock = New Object()
            End If
            If Not Directory.Exists(MyDataPath) Then Directory.CreateDirectory(MyDataPath)
            SetTraceFileName(name)

        Catch ex As Exception
            MsgBox("SetTrace() - could not create trace file: " & MyDataPath & traceFileName1 & " - " & ex.Message)
        End Try

    End Sub


    Public Sub Tracer(ByVal txt As String)
        Try
            ' Append mode; CStr formats the UTC time in the current culture.
            Using f As New StreamWriter(MyDataPath & traceFileName1, True)
                f.WriteLine(CStr(Date.UtcNow) + ": " & txt.Trim)
            End Using
        Catch ex As Exception
            ' probably file is being written to by another thread simultaneously
        End Try
    End Sub

    ''' <summary>
    ''' Same body as Tracer.
    ''' </summary>
    Public Sub TracerFileOnly(ByVal txt As String)
        Try
            Using f As New StreamWriter(MyDataPath & traceFileName1, True)
                f.WriteLine(CStr(Date.UtcNow) + ": " & txt.Trim)
            End Using
        Catch ex As Exception
            ' probably file is being written to by another thread simultaneously
        End Try
    End Sub

    Public Sub SafeTracer(Optional ByVal txt As String = "")
        Dim gotLock As Boolean
        Dim strLastMethod As String = ""
        Dim strLastFile As String = ""
        Dim strLine As String = ""
        Try
            If ConfigPath Is Nothing Then SetAppPath()
            ' If the lock is not obtained within 5 s, the line is dropped.
            gotLock = Monitor.TryEnter(tracerLock, 5000)
            If gotLock Then
                Try
                    Dim st As New System.Diagnostics.StackTrace()

                    ' determine caller, mark as LastMethod
                    strLastMethod = strLastMethod & st.GetFrame(1).GetMethod().ReflectedType.Name & "::" & st.GetFrame(1).GetMethod().Name

                    Tracer(strLastMethod & If(txt.Equals(""), "", " - ") & txt)
                Finally
                    Monitor.Exit(tracerLock)
                End Try
            End If
        Catch ex As Exception
            ' probably file is being written to by another thread simultaneously
        End Try

    End Sub

    Public Sub SafeTracerEx(ByVal txt As String)
        Dim gotLock As Boolean
        Dim strLastMethod As String = ""
        Dim strLastFile As String = ""
        Dim strLine As String = ""
        Try
            ' Unlike SafeTracer, this does not set up paths and logs nothing when ConfigPath is
            ' Nothing.
            If ConfigPath IsNot Nothing Then
                gotLock = Monitor.TryEnter(tracerLock, 5000)
                If gotLock Then
                    Try
                        Dim st As New System.Diagnostics.StackTrace()
                        ' Walks from the outermost frame down to the direct caller, so the prefix
                        ' reads entry point first, each name followed by " - ".
                        For i As Integer = st.GetFrames.Length - 1 To 1 Step -1

                            strLastMethod = strLastMethod & st.GetFrame(i).GetMethod().ReflectedType.Name & "::" & st.GetFrame(i).GetMethod().Name & " - "

                            If st.GetFrame(1).GetFileName <> Nothing Then
                                strLastFile = strLastFile & i & ": " & st.GetFrame(1).GetFileName().ToString()
                            End If
                        Next

                        Tracer(strLastMethod & txt)
                    Finally
                        Monitor.Exit(tracerLock)
                    End Try
                End If
            End If
        Catch ex As Exception
            ' probably file is being written to by another thread simultaneously
        End Try

    End Sub

    ''' <summary>
    ''' No lock or Try, so any I/O exception reaches the caller.
    ''' </summary>
    Public Sub WSTrace(ByVal strData As String)
        Dim f As New StreamWriter(WSLogPath & "tmp.txt", True)
        f.WriteLine(CStr(Date.UtcNow) + ": " & strData)
        f.Close()
    End Sub

    ''' <summary>
    ''' With name "app": if app.log is missing, it is used. If only app.log exists, app2.log is
    ''' used. If both exist, the older one is used. The chosen file is deleted, so the previous
    ''' run's log survives in the other.
    ''' </summary>
    Private Sub SetTraceFileName(ByVal name As String)
        Try
            Dim traceFileName2 As String = "\" & name & "2.log"

            traceFileName1 = "\" & name & ".log"

            If System.IO.File.Exists(MyDataPath & traceFileName1) Then
                If System.IO.File.Exists(MyDataPath & traceFileName2) Then
                    Dim t1 As Date = System.IO.File.GetLastWriteTime(MyDataPath & traceFileName1)
                    Dim t2 As Date = System.IO.File.GetLastWriteTime(MyDataPath & traceFileName2)
                    If t1 > t2 Then traceFileName1 = traceFileName2

                Else
                    traceFileName1 = traceFileName2
                End If
            End If
            System.IO.File.Delete(MyDataPath & traceFileName1)

        Catch e As Exception
            ' welp, at least we tried
        End Try
    End Sub

    ''' <summary>
    ''' Fixed name with no rotation or deletion, so lines accumulate across runs.
    ''' </summary>
    Public Sub SetTraceSingleFileName()
        traceFileName1 = "\msg_sale.log"
    End Sub


End Module
