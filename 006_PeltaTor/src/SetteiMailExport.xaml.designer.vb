Partial Public Class SetteiMailExport
    Inherits System.Windows.Window
    
    '''<summary>
    '''txtFile name field.
    '''</summary>
    Friend WithEvents txtFile As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''btnPath name field.
    '''</summary>
    Friend WithEvents btnPath As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''optSiwake name field.
    '''</summary>
    Friend WithEvents optSiwake As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''bdrSiwake name field.
    '''</summary>
    Friend WithEvents bdrSiwake As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''optSiwakeAll name field.
    '''</summary>
    Friend WithEvents optSiwakeAll As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''optSiwakeSelect name field.
    '''</summary>
    Friend WithEvents optSiwakeSelect As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''cboSiwakeFormat name field.
    '''</summary>
    Friend WithEvents cboSiwakeFormat As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''optSasikomi name field.
    '''</summary>
    Friend WithEvents optSasikomi As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''bdrSasikomi name field.
    '''</summary>
    Friend WithEvents bdrSasikomi As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''optSasikomiAll name field.
    '''</summary>
    Friend WithEvents optSasikomiAll As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''optSasikomiSelect name field.
    '''</summary>
    Friend WithEvents optSasikomiSelect As Global.System.Windows.Controls.RadioButton
    
    '''<summary>
    '''cboSasikomiTemplate name field.
    '''</summary>
    Friend WithEvents cboSasikomiTemplate As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''btnExport name field.
    '''</summary>
    Friend WithEvents btnExport As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''btnClose name field.
    '''</summary>
    Friend WithEvents btnClose As Global.System.Windows.Controls.Button
End Class
