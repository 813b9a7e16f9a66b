Partial Class frmKB2
    Inherits Workshop.WSRtmNet.WSFormUC

    Friend WithEvents tPanel As TableLayoutPanel
    Friend WithEvents grpSummen As System.Windows.Forms.GroupBox
    Friend WithEvents grpLetzteBuchung As System.Windows.Forms.GroupBox
    Friend WithEvents grpBuchung As System.Windows.Forms.GroupBox
    Friend WithEvents grpSperren As System.Windows.Forms.Panel

    Friend WithEvents txtDatum As WSRtmNet.Editfield
    Friend WithEvents txtKBNr As WSRtmNet.Editfield
    Friend WithEvents grpBetraege As System.Windows.Forms.GroupBox
    Friend WithEvents txtVermerke As WSRtmNet.Editfield
    Friend WithEvents txtGebuehren As WSRtmNet.Editfield
    Friend WithEvents txtPKHAuslagen As WSRtmNet.Editfield
    Friend WithEvents txtKleinbetrag As WSRtmNet.Editfield
    Friend WithEvents txtPKHWegegeld As WSRtmNet.Editfield
    Friend WithEvents txtDokuPausch As WSRtmNet.Editfield
    Friend WithEvents txtAuszuzahlen As WSRtmNet.Editfield
    Friend WithEvents txt711 As WSRtmNet.Editfield
    Friend WithEvents txt10A As WSRtmNet.Editfield
    Friend WithEvents txt712 As WSRtmNet.Editfield
    Friend WithEvents txtAuslagenPauschale As WSRtmNet.Editfield
    Friend WithEvents txtEingezahlt As WSRtmNet.Editfield
    Friend WithEvents lblUebListe As System.Windows.Forms.Label
    Friend WithEvents btnRestInsKBI As System.Windows.Forms.Button
    Friend WithEvents lblVorbKosten As System.Windows.Forms.Label
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents chkInAkteBuchen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStornoLK As System.Windows.Forms.Button
    Friend WithEvents wsDRNr As Workshop.GV.wsGVControls.wsDR
    Friend WithEvents txt10B As WSRtmNet.Editfield
    Friend WithEvents txtEntnahme10B As Workshop.WSRtmNet.Editfield
    Friend WithEvents chkBuchungAlt As System.Windows.Forms.CheckBox
    Private WithEvents mchkDRI As System.Windows.Forms.CheckBox
End Class
