''' <summary>
''' Converts the two register header records of clsRegister to and from fixed-size byte arrays, so
''' each header-to-bytes function and its bytes-to-header partner share one byte layout. Single-byte
''' fields go straight into their slots, and wider fields go through BitConverter, which uses the
''' machine's native byte order. In the short header, Length and Register take bytes 0 and 1, and
''' the reader then takes DRNummer from 2 (4 bytes), FolgeNr from 6 (2), AnzahlFelder from 8 (2) and
''' Pointer from 10 (4), ending at byte 13. The longer header follows the same scheme, with
''' KB2Nummer read as 2 bytes at offset 26, ending at byte 27. If Buff is shorter than the last
''' field a reader takes, BitConverter throws.
''' </summary>
Friend Module RegisterHelper
    Friend Function RestHeaderToBytes(RestHeader As clsRegister.tRHeader) As Byte()
        Dim Erg(RESTHEADERLENGTH - 1) As Byte

        Dim tmp As Byte() = Nothing

        Erg(0) = RestHeader.Length
        Erg(1) = RestHeader.Register

        tmp = BitConverter.GetBytes(RestHeader.DRNummer)
        tmp.CopyTo(Erg, 2)

        tmp = BitConverter.GetBytes(RestHeader.FolgeNr)
        tmp.CopyTo(Erg, 6)

        tmp = BitConverter.GetBytes(RestHeader.AnzahlFelder)
        tmp.CopyTo(Erg, 8)

        tmp = BitConverter.GetBytes(RestHeader.Pointer)
        tmp.CopyTo(Erg, 10)
        Return Erg
    End Function
    Public Function DRHeaderToBytes(Header As clsRegister.tDRHeader) As Byte()
        Dim Erg(DRHEADERLENGTH - 1) As Byte

        Dim tmp As Byte() = Nothing
        Erg(0) = Header.Length
        Erg(1) = Header.Register
        Erg(2) = Header.Stapel
        Erg(3) = Header.IconID

        tmp = BitConverter.GetBytes(Header.Frist)
        tmp.CopyTo(Erg, 4)

        tmp = BitConverter.GetBytes(Header.AnzahlFelder)
        tmp.CopyTo(Erg, 8)

        tmp = BitConverter.GetBytes(Header.Pointer)
        tmp.CopyTo(Erg, 10)

        tmp = BitConverter.GetBytes(Header.Farbe)
        tmp.CopyTo(Erg, 14)

        tmp = BitConverter.GetBytes(Header.Generation)
        tmp.CopyTo(Erg, 18)

        tmp = BitConverter.GetBytes(Header.LastSaved)
        tmp.CopyTo(Erg, 20)

        Erg(24) = Header.Version
        Erg(25) = Header.DruckGeneration
        tmp = BitConverter.GetBytes(Header.KB2Nummer)
        tmp.CopyTo(Erg, 26)

        Return Erg
    End Function
    Public Function BytesToRestHeader(Buff() As Byte) As clsRegister.tRHeader
        Dim Erg As New clsRegister.tRHeader

        Erg.Length = Buff(0)
        Erg.Register = Buff(1)
        Erg.DRNummer = BitConverter.ToInt32(Buff, 2)
        Erg.FolgeNr = BitConverter.ToInt16(Buff, 6)
        Erg.AnzahlFelder = BitConverter.ToInt16(Buff, 8)
        Erg.Pointer = BitConverter.ToInt32(Buff, 10)

        Return Erg
    End Function
    Public Function BytesToDRHeader(Buff() As Byte) As clsRegister.tDRHeader
        Dim Erg As New clsRegister.tDRHeader

        Erg.Length = Buff(0)
        Erg.Register = Buff(1)
        Erg.Stapel = Buff(2)
        Erg.IconID = Buff(3)
        Erg.Frist = BitConverter.ToInt32(Buff, 4)
        Erg.AnzahlFelder = BitConverter.ToInt16(Buff, 8)
        Erg.Pointer = BitConverter.ToInt32(Buff, 10)
        Erg.Farbe = BitConverter.ToInt32(Buff, 14)
        Erg.Generation = BitConverter.ToInt16(Buff, 18)
        Erg.LastSaved = BitConverter.ToInt32(Buff, 20)
        Erg.Version = Buff(24)
        Erg.DruckGeneration = Buff(25)
        Erg.KB2Nummer = BitConverter.ToInt16(Buff, 26)
        Return Erg
    End Function
End Module
