Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''TextBox_UnitCAddress 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitCAddress As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel12 控件。
    '''</summary>
    Friend WithEvents WrapPanel12 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitCPName 控件。
    '''</summary>
    Friend WithEvents Label_UnitCPName As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label69 控件。
    '''</summary>
    Friend WithEvents Label69 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitCPName 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitCPName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_UnitCPPhone 控件。
    '''</summary>
    Friend WithEvents Label_UnitCPPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label98 控件。
    '''</summary>
    Friend WithEvents Label98 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitCPPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitCPPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_UnitCPMPhone 控件。
    '''</summary>
    Friend WithEvents Label_UnitCPMPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label99 控件。
    '''</summary>
    Friend WithEvents Label99 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitCPMPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitCPMPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel13 控件。
    '''</summary>
    Friend WithEvents WrapPanel13 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitCEngineer 控件。
    '''</summary>
    Friend WithEvents Label_UnitCEngineer As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitCEngineer 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitCEngineer As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_UnitCEPhone 控件。
    '''</summary>
    Friend WithEvents Label_UnitCEPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitCEPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitCEPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel11 控件。
    '''</summary>
    Friend WithEvents WrapPanel11 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitPerson 控件。
    '''</summary>
    Friend WithEvents Label_UnitPerson As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label54 控件。
    '''</summary>
    Friend WithEvents Label54 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitPerson 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitPerson As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_UnitPPhone 控件。
    '''</summary>
    Friend WithEvents Label_UnitPPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label55 控件。
    '''</summary>
    Friend WithEvents Label55 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitPPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitPPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel14 控件。
    '''</summary>
    Friend WithEvents WrapPanel14 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitDesgin 控件。
    '''</summary>
    Friend WithEvents Label_UnitDesgin As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label56 控件。
    '''</summary>
    Friend WithEvents Label56 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDesgin 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDesgin As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel32 控件。
    '''</summary>
    Friend WithEvents WrapPanel32 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitDAddress 控件。
    '''</summary>
    Friend WithEvents Label_UnitDAddress As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label57 控件。
    '''</summary>
    Friend WithEvents Label57 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDAddress 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDAddress As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel16 控件。
    '''</summary>
    Friend WithEvents WrapPanel16 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitDLevel 控件。
    '''</summary>
    Friend WithEvents Label_UnitDLevel As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label58 控件。
    '''</summary>
    Friend WithEvents Label58 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDLevel 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDLevel As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_UnitDLevelNo 控件。
    '''</summary>
    Friend WithEvents Label_UnitDLevelNo As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label59 控件。
    '''</summary>
    Friend WithEvents Label59 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDLevelNo 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDLevelNo As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel17 控件。
    '''</summary>
    Friend WithEvents WrapPanel17 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitDPName 控件。
    '''</summary>
    Friend WithEvents Label_UnitDPName As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label60 控件。
    '''</summary>
    Friend WithEvents Label60 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDPName 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDPName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label__UnitDPPhone 控件。
    '''</summary>
    Friend WithEvents Label__UnitDPPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label61 控件。
    '''</summary>
    Friend WithEvents Label61 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDPPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDPPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_DPMPhone 控件。
    '''</summary>
    Friend WithEvents Label_DPMPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label62 控件。
    '''</summary>
    Friend WithEvents Label62 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DPMPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_DPMPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel18 控件。
    '''</summary>
    Friend WithEvents WrapPanel18 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_UnitDDName 控件。
    '''</summary>
    Friend WithEvents Label_UnitDDName As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label63 控件。
    '''</summary>
    Friend WithEvents Label63 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDDName 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDDName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_DDPhone 控件。
    '''</summary>
    Friend WithEvents Label_DDPhone As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label64 控件。
    '''</summary>
    Friend WithEvents Label64 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_DDPhone 控件。
    '''</summary>
    Friend WithEvents TextBox_DDPhone As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label_UnitDDNo 控件。
    '''</summary>
    Friend WithEvents Label_UnitDDNo As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label65 控件。
    '''</summary>
    Friend WithEvents Label65 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_UnitDDNo 控件。
    '''</summary>
    Friend WithEvents TextBox_UnitDDNo As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel55 控件。
    '''</summary>
    Friend WithEvents WrapPanel55 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_ProjectProfile 控件。
    '''</summary>
    Friend WithEvents Label_ProjectProfile As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label66 控件。
    '''</summary>
    Friend WithEvents Label66 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_ProjectProfile 控件。
    '''</summary>
    Friend WithEvents TextBox_ProjectProfile As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel57 控件。
    '''</summary>
    Friend WithEvents WrapPanel57 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_LightCurrent 控件。
    '''</summary>
    Friend WithEvents Label_LightCurrent As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label67 控件。
    '''</summary>
    Friend WithEvents Label67 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_LightCurrent 控件。
    '''</summary>
    Friend WithEvents TextBox_LightCurrent As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel56 控件。
    '''</summary>
    Friend WithEvents WrapPanel56 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label100 控件。
    '''</summary>
    Friend WithEvents Label100 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_LowPower 控件。
    '''</summary>
    Friend WithEvents TextBox_LowPower As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel58 控件。
    '''</summary>
    Friend WithEvents WrapPanel58 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_PipeLine 控件。
    '''</summary>
    Friend WithEvents Label_PipeLine As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_PipeLine 控件。
    '''</summary>
    Friend WithEvents TextBox_PipeLine As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel40 控件。
    '''</summary>
    Friend WithEvents WrapPanel40 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label_Explain 控件。
    '''</summary>
    Friend WithEvents Label_Explain As Global.System.Windows.Controls.Label
    
End Class
