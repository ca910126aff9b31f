Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtRate6 As System.Windows.Forms.TextBox
    Friend WithEvents txtRate5 As System.Windows.Forms.TextBox
    Friend WithEvents txtRate4 As System.Windows.Forms.TextBox
    Friend WithEvents txtRate3 As System.Windows.Forms.TextBox
    Friend WithEvents txtRate2 As System.Windows.Forms.TextBox
    Friend WithEvents txtRate1 As System.Windows.Forms.TextBox
    Friend WithEvents txtHoursInDay As System.Windows.Forms.TextBox
    Friend WithEvents txtTaskName As System.Windows.Forms.TextBox
    Friend WithEvents txt8 As System.Windows.Forms.TextBox
    Friend WithEvents txt7 As System.Windows.Forms.TextBox
    Friend WithEvents txt6 As System.Windows.Forms.TextBox
    Friend WithEvents txt5 As System.Windows.Forms.TextBox
    Friend WithEvents txt4 As System.Windows.Forms.TextBox
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents piccmdADDTASKCANCEL As System.Windows.Forms.PictureBox
    Friend WithEvents piccmdOK As System.Windows.Forms.PictureBox
    Friend WithEvents txtTaskDesc As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents white As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents fraSplash As System.Windows.Forms.Panel
    Friend WithEvents picSplash As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem

    Friend WithEvents fraOverview As System.Windows.Forms.Panel
    Friend WithEvents picOver1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents fraRegister As System.Windows.Forms.Panel
    Friend WithEvents txtRegistrationCode As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents picRegisterScreen As System.Windows.Forms.PictureBox
    Friend WithEvents picToolbar As System.Windows.Forms.PictureBox
    Friend WithEvents picToolbar2 As System.Windows.Forms.PictureBox
    Friend WithEvents timToolbar As System.Windows.Forms.Timer
    Friend WithEvents fraChart As System.Windows.Forms.Panel
    Friend WithEvents picToolbar3 As System.Windows.Forms.PictureBox
    Friend WithEvents picChart As System.Windows.Forms.PictureBox
    Friend WithEvents fraChart2 As System.Windows.Forms.Panel
    Friend WithEvents picToolbar4 As System.Windows.Forms.PictureBox
    Friend WithEvents picChart2 As System.Windows.Forms.PictureBox
End Class
