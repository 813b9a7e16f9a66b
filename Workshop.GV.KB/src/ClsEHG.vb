' Describes a database record type for the table "KB_EHG" with key field "EHGNr". The constructor
' passes the table name, key field and index to the clsGVData base. It then declares each column's
' type, with a length for string columns. Next it reads the last used index from the EHGSTAMM
' table. Last, it creates the record collection tied to this instance.
Imports Microsoft.VisualBasic.CompilerServices
Imports Workshop.WSRtmNet
Imports wsGVControls

Partial Public Class ClsEHG
    Inherits clsGVData

    Public Sub New()
        MyBase.New("KB_EHG", "EHGNr", mEHGIndex)
        Felder = New clsGVFelder() From {
            New clsGVFeld("EHGNr", DataType.Int32),
            New clsGVFeld("Index", DataType.Int32),
            New clsGVFeld("Satzart", DataType.String, 2),
            New clsGVFeld("P2001", DataType.String, 1000),
            New clsGVFeld("P2002", DataType.Int32),
            New clsGVFeld("P2003", DataType.String, 8),
            New clsGVFeld("P2004", DataType.String, 30),
            New clsGVFeld("P2005", DataType.String, 6),
            New clsGVFeld("P2006", DataType.String, 30),
            New clsGVFeld("P2007", DataType.String, 36),
            New clsGVFeld("P2008", DataType.String, 36),
            New clsGVFeld("Kommentar", DataType.String, 254),
            New clsGVFeld("Geprüft", DataType.String, 8),
            New clsGVFeld("P2011", DataType.String, 36),
            New clsGVFeld("P2012", DataType.String, 254),
            New clsGVFeld("Vorname", DataType.String, 40),
            New clsGVFeld("Name", DataType.String, 40),
            New clsGVFeld("StatusNr", DataType.Int32),
            New clsGVFeld("Status", DataType.String, 40),
            New clsGVFeld("StatusDatum", DataType.DateTime)
        }
        ' Reads the IntWert column of the EHGSTAMM row whose Feldname is "LetzterIndex", so this
        ' must run after the base constructor has set up the object.
        LetzterIndex = GVDaten.Allgemein.LeseIntWert(CnKB, "EHGSTAMM", "IntWert", "Feldname", "LetzterIndex")
        FSaetze = New clsSaetzeEHG(Me)
    End Sub

End Class
