Partial Class Hlavni
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkFPortex As CheckBox
End Class
