' Wraps a database command and the data reader it produces as a forward-only row cursor with its
' own end-of-data flag. ReInit executes the command and moves onto the first row. Read advances,
' closes the reader once the rows run out, and re-executes the command when it is called with no
' reader open. While no reader is open, the accessors return Nothing, False, 0 or TypeCode.Empty.
' Text values come back with their line endings unified to CRLF, and disposal through the base
' class's DisposeWS event closes the reader and disposes the command.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

<ComVisibleAttribute(False)>
Public Class WSDatareader
    Inherits WSDispose

    Public Sub New(Command As Common.DbCommand)
        mCommand = Nothing
        mCommand = Command
    End Sub

    ''' <summary>
    ''' Count is stored as given and only reported back by the Count property; nothing here compares
    ''' it with the rows actually read.
    ''' </summary>
    Public Sub New(Command As Common.DbCommand, Count As Integer)
        mCommand = Nothing
        mCommand = Command
        mCount = Count
    End Sub

    ''' <summary>
    ''' Any open reader is closed first, so this always restarts from the first row. When the
    ''' command is Nothing or returns no rows, the cursor stays closed with EOF set.
    ''' </summary>
    Public Sub ReInit()
        Close()
        mRS = mCommand?.ExecuteReader()
        If Not mRS Is Nothing AndAlso mRS.HasRows Then
            Read()
        Else
            Close()
            mEOF = True
        End If
    End Sub

    Public Sub Close()
        If Not mRS Is Nothing Then
            ' Errors from closing are swallowed, and the Finally still drops the reference so
            ' later calls treat the cursor as closed.
            Try
                mRS.Close()
            Catch
            Finally
                mRS = Nothing
            End Try
        End If
    End Sub

    Public ReadOnly Property RS As Common.DbDataReader
        Get
            Return mRS
        End Get
    End Property

    Public Function IsDBNull(I As Integer) As Boolean
        If mRS Is Nothing Then
            Return False
        Else
            Return mRS.IsDBNull(I)
        End If
    End Function

    Public ReadOnly Property HasRows As Boolean
        Get
            If mRS Is Nothing Then
                Return False
            Else
                Return mRS.HasRows
            End If
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return mCount
        End Get
    End Property

    Private Sub WSDatareader_DisposeWS() Handles Me.DisposeWS
        Close()
        If Not mCommand Is Nothing Then
            mCommand.Dispose()
            mCommand = Nothing
        End If
    End Sub

    Public Function EOF() As Boolean
        Return mEOF
    End Function

    ''' <summary>
    ''' Returns True while the cursor is on a row. With no reader open (the first call, or any call
    ''' after the end was reached) it goes through ReInit, so a Read after the last row executes the
    ''' command again and lands on row one.
    ''' </summary>
    Public Function Read() As Boolean
        If mRS Is Nothing Then
            ReInit()
        Else
            mEOF = Not mRS.Read
            If mEOF Then Close()
        End If
        Read = Not mEOF
    End Function

    Public ReadOnly Property Felder As Integer
        Get
            If mRS Is Nothing Then
                Return 0
            Else
                Return mRS.FieldCount
            End If
        End Get
    End Property

    Default Public ReadOnly Property FeldTyp(Index As Integer) As TypeCode
        Get
            If Not mRS Is Nothing AndAlso Index >= 0 AndAlso Index < Felder Then
                Return Type.GetTypeCode(mRS.GetFieldType(Index))
            Else
                Return TypeCode.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property StringItem(Name As String) As String
        Get
            If mRS Is Nothing Then Return Nothing
            Return StringItem(mRS.GetOrdinal(Name))
        End Get
    End Property

    Public ReadOnly Property StringItem(Index As Integer) As String
        Get
            If Not mRS Is Nothing AndAlso Index >= 0 AndAlso Index < Felder Then
                If mRS.IsDBNull(Index) Then Return Nothing
                Select Case FeldTyp(Index)
                    Case TypeCode.Byte
                        Return mRS.GetByte(Index).ToString
                    Case TypeCode.Char, TypeCode.String
                        Dim Str As String = mRS.GetString(Index)
                        If Not String.IsNullOrEmpty(Str) Then
                            ' Line endings are unified in three passes: CRLF and lone LF become
                            ' CR, then every CR becomes CRLF. For example, "a CR LF b LF c"
                            ' becomes "a CR b CR c" and then "a CR LF b CR LF c".
                            Str = Replace(Str, vbCrLf, vbCr)
                            Str = Replace(Str, vbLf, vbCr)
                            Str = Replace(Str, vbCr, vbCrLf)
                        End If
                        Return Str
                    Case TypeCode.Boolean
                        ' CInt(True) is -1, so negating it gives 1; the result converts to "1" for
                        ' True and "0" for False.
                        Return -CInt(mRS.GetBoolean(Index))
                    Case TypeCode.SByte, TypeCode.Byte,
                         TypeCode.Int16, TypeCode.UInt16,
                         TypeCode.Int32, TypeCode.UInt32,
                         TypeCode.Int64
                        Return mRS(Index).ToString
                    Case TypeCode.Single, TypeCode.Double
                        Return mRS(Index).ToString
                    Case Else
                        Return mRS(Index).ToString
                End Select
            End If
            Return Nothing
        End Get
    End Property

    Public Function Item(Name As String) As Object
        If mRS Is Nothing Then
            Return Nothing
        Else
            Return Item(mRS.GetOrdinal(Name))
        End If
    End Function

    Public Function Item(Index As Integer) As Object
        If Not mRS Is Nothing AndAlso Index >= 0 AndAlso Index < Felder Then
            If Not mRS.IsDBNull(Index) Then
                Select Case FeldTyp(Index)
                    Case System.TypeCode.String
                        Dim Str As String = mRS.GetString(Index)
                        Str = Replace(Str, vbCrLf, vbCr)
                        Str = Replace(Str, vbLf, vbCr)
                        Str = Replace(Str, vbCr, vbCrLf)
                        Return Str
                    Case Else
                        Return mRS.Item(Index)
                End Select
            Else
                ' A null field returns the reader's own DBNull value rather than Nothing, unlike
                ' StringItem.
                Return mRS.Item(Index)
            End If
        End If
        Return Nothing
    End Function

    Private mCommand As Common.DbCommand
    Private mEOF As Boolean
    Private mRS As Common.DbDataReader
    Private ReadOnly mCount As Integer
End Class
