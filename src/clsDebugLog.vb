Option Strict Off
Option Explicit On
Imports System
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Diagnostics
Imports System.Threading

Public Class clsDebugLog
    Private lstrPath As String
    Private lbooDebugOn As Boolean
    Private lintDebugFileNo As Integer

    Public ReadOnly Property Path() As String
        Get
            Return (lstrPath)
        End Get
    End Property

    'Constructor, which takes the full path of the log file and whether
    'debugging is on.  When debugging is on, any existing log file is
    'replaced by a new one that starts with its creation time.
    Public Sub New(ByVal strPath As String, ByVal booDebugOn As Boolean)
        Dim strDT As String
        Try
            lstrPath = strPath

            lbooDebugOn = booDebugOn

            'If path is empty, do not do anything.
            If strPath = "" Or strPath = Nothing Then
                Exit Sub
            End If

            If booDebugOn = True Then
                If System.IO.File.Exists(strPath) = True Then
                    System.IO.File.Delete(strPath)
                End If

                If System.IO.File.Exists(strPath) = False Then
                    lintDebugFileNo = FreeFile()
                    FileOpen(lintDebugFileNo, strPath, OpenMode.Output)

                    strDT = "Created - " & Now.ToString("G")
                    strDT = strDT & "." & Now.Millisecond
                    PrintLine(lintDebugFileNo, strDT)
                    FileClose(lintDebugFileNo)
                End If

            End If
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub


    'Uses threading to write the input string to a file.
    'determines string to use for function name, timestamp, file path
    'for thread class, and path for thread class; and then creates
    'a thread to write the file, waiting for a lock.
    Private Sub LogIt(ByVal strType As String)
        Dim t As Thread
        Dim mi As MethodBase
        Dim typ As Type
        Dim stf As StackFrame
        Dim st As StackTrace
        Dim strFunc As String
        Dim strDT As String
        Dim ltht As clsLogEventsThread


        Try

            If Me.lstrPath Is Nothing Or Me.lstrPath = "" Then
                Exit Sub
            End If

            If lbooDebugOn = True Then
                st = New StackTrace()
                stf = st.GetFrame(2)
                mi = stf.GetMethod
                typ = mi.ReflectedType

                strDT = Now.ToString("G")
                strDT = strDT & "." & Now.Millisecond

                strFunc = typ.FullName & "." & mi.Name

                ltht = New clsLogEventsThread(strFunc, lstrPath, strType, strDT, lstrPath)
                t = New Thread(AddressOf ltht.LogIt)
                t.Start()
            End If
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub


    'public interface for loggin a string without events.
    Public Sub LogAny(ByVal strAnything As String)
        Try
            Call Me.LogIt(strAnything)
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub

    'Public interface for routine logging of entries into functions.
    Public Sub LogEventsIn()
        Try
            Me.LogIt("IN")
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub

    'Public interface for routine logging of exits from functions.
    Public Sub LogEventsOut()
        Try
            Me.LogIt("OUT")
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub

    'Public interface for logging of non-fatal exceptions, such as SQL unique-key
    'violations and attempts to insert rows into a table that already have data.
    Public Sub LogEventsEx()
        Try
            Me.LogIt("EXCEPTION")
        Catch ex As Exception
            Call ITAXError("", "")
        End Try
    End Sub

    'This class exists to manage the concurrent access to the input debug file.
    'It launches a thread that obtains a lock before writing the data to the file,
    'so that if multiple threads launch, they are queued as they wait for the lock.
    Public Class clsLogEventsThread

        Private lstrDT As String                    'String representing the date/timestamp
        Private strFunc As String                   'String containing the name of the calling function
        Private lstrUniqueFN As String              'String containing the full path for the output file
        Private lstrInOut As String                 'String containing the "type" of event (ex IN or OUT)
        Private lstrFunc As String
        Private lstrPath As String

        'Creates a logging thread object, which will be launched as an asynchronous call to the LogIt
        'function, to facilitate concurrent logging.  This class encapsulates the instance variables
        'necessary for a self-contained thread.
        Public Sub New(ByVal strFunc As String, ByVal strUniqueFN As String, ByVal strInOut As String, ByVal strDT As String, ByVal strPath As String)
            Me.lstrFunc = strFunc
            Me.lstrUniqueFN = strUniqueFN
            Me.lstrInOut = strInOut
            Me.lstrDT = strDT
            Me.lstrPath = strPath
        End Sub

        'Writes the entry of the calling function into the file.  This occurs
        'inside a .NET lock, to prevent concurrent, multi-thread access to the
        'output file.
        Public Sub LogIt()
            Dim intFileNo As Integer
            Try
                SyncLock GetType(clsLogEventsThread)
                    intFileNo = FreeFile()
                    FileOpen(intFileNo, lstrPath, OpenMode.Append, OpenAccess.ReadWrite, OpenShare.Shared)
                    PrintLine(intFileNo, lstrDT, ",", lstrFunc, ",", lstrInOut)
                    FileClose(intFileNo)
                End SyncLock
            Catch ex As Exception
                Call ITAXError("", "")
            End Try
        End Sub

    End Class

End Class
