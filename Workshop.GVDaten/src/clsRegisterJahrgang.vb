' Gives a view of one year of one register type as an indexed and enumerable set of DRAkte. Each
' access builds a file number from the position and the two-digit year and looks it up through the
' shared clsRegister, so files are fetched on demand and not held here. The enumerator walks
' positions from 1 up to mReg.Count, and each call to Current fetches the file again.
Imports Workshop.WSRtmNet

Public Class clsRegisterJahrgang : Inherits WSDispose : Implements IEnumerable(Of DRAkte)
    Private WithEvents mRegister As clsRegister
    Private ReadOnly mRegisterTyp As eSperren
    Private ReadOnly mJahrgang As Integer
    ''' <summary>
    ''' Only DR1 and DR2 are accepted, with a year of 0 to 99 or 1981 to 2099. For example 23 and
    ''' 2023 are kept, while 150 or 1975 leave every field at its default, so mRegister stays
    ''' Nothing.
    ''' </summary>
    Friend Sub New(Register As clsRegister, RegisterTyp As eSperren, Jahrgang As Integer)
        If RegisterTyp = eSperren.DR2 OrElse RegisterTyp = eSperren.DR1 Then

            If Jahrgang < 0 OrElse Jahrgang > 99 Then
                If Jahrgang > 1980 AndAlso Jahrgang < 2100 Then
                    mRegister = Register
                    mRegisterTyp = RegisterTyp
                    mJahrgang = Jahrgang
                End If
            Else
                mRegister = Register
                mRegisterTyp = RegisterTyp
                mJahrgang = Jahrgang
            End If
        End If

    End Sub

    Public Function GetEnumerator() As IEnumerator(Of DRAkte) Implements IEnumerable(Of DRAkte).GetEnumerator
        Return New RegisterEnumerator(Me)
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New RegisterEnumerator(Me)
    End Function

    Default Public ReadOnly Property Akte(Index As Integer) As DRAkte
        Get
            ' Mod binds tighter than +, so the key is Index*100 plus the two-digit year. Index 7
            ' in year 2023 gives 700 + 23 = 723, passed as "723". A two-digit year such as 23
            ' gives the same key.
            Return mRegister.Akte(mRegisterTyp, (Index * 100 + mJahrgang Mod 100).ToString, False, AktenFehler.keinFehler, False)
        End Get
    End Property
    ''' <summary>
    ''' Starts before the first entry at 0. MoveNext advances before the first Current, so
    ''' enumeration begins at position 1.
    ''' </summary>
    Private Class RegisterEnumerator : Implements IEnumerator(Of DRAkte), IDisposable
        Private EnumIndex As Integer
        Private mReg As clsRegisterJahrgang
        Public Sub New(Reg As clsRegisterJahrgang)
            mReg = Reg
            EnumIndex = 0
        End Sub

        Public ReadOnly Property Current As DRAkte Implements IEnumerator(Of DRAkte).Current
            Get
                ' Not cached: each read of Current does a new lookup through Akte.
                Return mReg.Akte(EnumIndex)
            End Get
        End Property

        Private ReadOnly Property IEnumerator_Current As Object Implements IEnumerator.Current
            Get
                Return mReg.Akte(EnumIndex)
            End Get
        End Property

        Public Sub Reset() Implements IEnumerator.Reset
            EnumIndex = 0
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            EnumIndex += 1
            ' Continues while the position does not exceed mReg.Count, so positions 1 through
            ' Count are visited.
            Return EnumIndex <= mReg.Count
        End Function


        Private disposedValue As Boolean
        ''' <summary>
        ''' Drops the reference to the year register; disposedValue makes repeated calls do nothing
        ''' further.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    mReg = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in der Dispose(disposing As Boolean)-Methode ein.
            Dispose(True)
        End Sub
    End Class
End Class
