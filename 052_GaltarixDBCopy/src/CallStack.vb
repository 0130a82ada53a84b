' Tracks a stack of nested table, row and column positions and writes an indented trace of each
' change to up to two Unicode logs opened for appending. EnterTable pushes a frame, the Row and
' Column setters edit the top frame, and ExitTable pops it, each step logging through LogAction
' and LogLine. The debug log opens only when a switch file exists, at construction and on Clear.
' The user log opens when File is set, which also turns Enabled on.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Friend Class CallStack
   Implements IDisposable

   Private Structure CallStackEntry
      Dim Table As String
      Dim Row As Integer
      Dim Column As String
   End Structure

   ''' <summary>
   ''' EnterTable increments before writing, so frames live at indices 1 through m_lCurrentEntry and
   ''' slot 0 stays unused.
   ''' </summary>
   Private m_aStack(50) As CallStackEntry
   Private m_lCurrentEntry As Integer
   Private m_oUserFile As StreamWriter
   Private m_oDebugFile As StreamWriter
   Private m_bEnabled As Boolean

   Private m_bDisposed As Boolean

   Private Const c_strDebugFileSwitch As String = "C:\DbgAcXml"
   Private Const c_strDebugLogFile As String = "C:\DbgAcXml.txt"

   Public Sub New()
      OpenDebugLog()
   End Sub

   Private Sub OpenDebugLog()

      CloseFile(m_oDebugFile)

      If System.IO.File.Exists(c_strDebugFileSwitch) Then
         m_oDebugFile = OpenLog(c_strDebugLogFile)
      End If

   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose

      Dispose(True)
      GC.SuppressFinalize(Me)

   End Sub


   Protected Overridable Sub Dispose(ByVal disposing As Boolean)

      If Not Me.m_bDisposed Then

         If (disposing) Then
            CloseFile(m_oDebugFile)
            CloseFile(m_oUserFile)
         End If

         m_bDisposed = True
      End If

   End Sub

   ''' <summary>
   ''' ByRef lets it set the caller's field to Nothing, so OpenDebugLog, the File setter and Dispose
   ''' can call it repeatedly.
   ''' </summary>
   Private Sub CloseFile(ByRef oFile As StreamWriter)
      If oFile IsNot Nothing Then
         oFile.Flush()
         oFile.Close()
         oFile.Dispose()
         oFile = Nothing
      End If
   End Sub

   Public Sub Clear()
      ' Resetting depth discards frames without wiping them; the next EnterTable overwrites slot
      ' 1.
      m_lCurrentEntry = 0
      OpenDebugLog()
   End Sub
   Public Sub EnterTable(ByRef strTable As String)
      m_lCurrentEntry += 1
      m_aStack(m_lCurrentEntry).Table = strTable
      m_aStack(m_lCurrentEntry).Row = 0
      m_aStack(m_lCurrentEntry).Column = ""
      LogAction("Enter Table")
   End Sub

   Public WriteOnly Property Row() As Integer
      Set(ByVal Value As Integer)
         m_aStack(m_lCurrentEntry).Row = Value
         LogAction("Let Row")
      End Set
   End Property

   Public WriteOnly Property Column() As String
      Set(ByVal value As String)
         m_aStack(m_lCurrentEntry).Column = value
         LogAction("Let Column")
      End Set
   End Property

   Public WriteOnly Property File() As String
      Set(ByVal value As String)
         CloseFile(m_oUserFile)

         If value <> "" Then
            m_oUserFile = OpenLog(value)
            ' An empty value only closes the current user log and leaves Enabled unchanged.
            Enabled = True
         End If
      End Set
   End Property

   Public Property Enabled() As Boolean
      Get
         Return m_bEnabled
      End Get
      Set(ByVal value As Boolean)
         m_bEnabled = value
      End Set
   End Property

   Private Function OpenLog(ByRef strFile As String) As System.IO.StreamWriter
      Dim oFP As System.IO.StreamWriter = Nothing

      If strFile <> "" Then
         Dim bAppend As Boolean

         bAppend = True
         ' Each open writes a date and time header line, so repeated runs accumulate in one file.
         oFP = New System.IO.StreamWriter(strFile, bAppend, Encoding.Unicode)
         oFP.WriteLine(Today() & " " & TimeOfDay())
      End If

      Return oFP
   End Function

   ''' <summary>
   ''' Clearing the column first makes the Exit Table line show only table and row; a depth below
   ''' zero is logged rather than thrown.
   ''' </summary>
   Public Sub ExitTable()
      m_aStack(m_lCurrentEntry).Column = ""
      LogAction("Exit Table")
      m_lCurrentEntry -= 1

      If (m_lCurrentEntry < 0) Then
         LogLine("ExitTable: Index is out of range (m_lCurrentEntry = " & m_lCurrentEntry & ")")
      End If
   End Sub

   Public Sub LogException()
      ' Do not pop-up error message if called from a COM DLL.
      LogLine("*** " & Err.Number & " " & Err.Description & " " & Err.Source)
   End Sub

   Private Sub LogAction(ByRef strLabel As String)
      If (m_oDebugFile IsNot Nothing) Or (m_oUserFile IsNot Nothing) Then
         LogLine("[" & strLabel & "] " & GetCallStackEntry(m_lCurrentEntry))
      End If
   End Sub

   Private Sub LogLine(ByRef strLine As String)
      Dim lIndex As Integer

      ' Prefixes one space per depth level, so at depth 3 "x" becomes "   x"; as strLine is ByRef,
      ' a caller passing a variable gets the indented text back.
      For lIndex = 1 To m_lCurrentEntry
         strLine = " " & strLine
      Next

      If (m_oDebugFile IsNot Nothing) Then
         m_oDebugFile.WriteLine(strLine)
      End If

      ' Enabled gates only the user log; the debug log is written whenever it is open.
      If (m_oUserFile IsNot Nothing) And Enabled Then
            m_oUserFile.WriteLine(strLine)
      End If
   End Sub

   ''' <summary>
   ''' Joins frames 1 to depth with "; ", for example "Orders(4,Qty); Lines(0)"; an empty stack
   ''' gives an empty string.
   ''' </summary>
   Public Function GetCallStack() As String
      Dim strStack As String
      Dim lIndex As Integer

      strStack = ""
      For lIndex = 1 To m_lCurrentEntry
         If (Not strStack = "") Then
            strStack += "; "
         End If

         strStack += GetCallStackEntry(lIndex)
      Next

      Return strStack
   End Function

   Private Function GetCallStackEntry(ByRef lEntry As Integer) As String
      Dim strEntry As String

      ' Formats a frame as Table(Row), adding ",Column" only when the column is not empty.
      strEntry = m_aStack(lEntry).Table & "(" & m_aStack(lEntry).Row

      If Not m_aStack(lEntry).Column = "" Then
         strEntry = strEntry & "," & m_aStack(lEntry).Column
      End If

      strEntry = strEntry & ")"

      Return strEntry
   End Function
End Class
