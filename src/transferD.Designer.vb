Partial Class transferD
    Inherits Form

    Public WithEvents _Label6_4 As Label
    Public WithEvents _Label6_3 As Label
    Public WithEvents _Label6_2 As Label
    Public WithEvents _Label6_1 As Label
    Public WithEvents _Label6_0 As Label
    Public WithEvents _Label5_5 As Label
    Public WithEvents _Label5_4 As Label
    Public WithEvents _Label5_3 As Label
    Public WithEvents _Label5_2 As Label
    Public WithEvents _Label5_1 As Label
    Public WithEvents _Label5_0 As Label
    Public WithEvents _Label3_5 As Label
    Public WithEvents _Label3_4 As Label
    Public WithEvents _Label1_6 As Label
    Public WithEvents _Label1_5 As Label
    Public WithEvents _Label4_2 As Label
    Public WithEvents _Label4_1 As Label
    Public WithEvents _Label4_0 As Label
    Public WithEvents _Label3_1 As Label
    Public WithEvents _Label3_0 As Label
    Public WithEvents _Label3_3 As Label
    Public WithEvents _Label3_2 As Label
    Public WithEvents _Label1_2 As Label
    Public WithEvents _Label1_1 As Label
    Public WithEvents _Label1_4 As Label
    Public WithEvents _Label1_3 As Label
    Public WithEvents _Label1_0 As Label
    Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label3 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label4 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label5 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Label6 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Option1 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents Text2 As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
End Class
