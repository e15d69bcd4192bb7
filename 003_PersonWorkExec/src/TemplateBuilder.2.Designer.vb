Partial Class TemplateBuilder
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents BtnOK As Button
    Friend WithEvents GridProperty As DataGridView
    Friend WithEvents CmbControls As ComboBox
    Friend WithEvents ShapeHandleL As Label
    Friend WithEvents ShapeHandleU As Label
    Friend WithEvents ShapeHandleR As Label
    Friend WithEvents ShapeHandleD As Label
    Friend WithEvents ShapeFrameR As Label
    Friend WithEvents ShapeFrameL As Label
    Friend WithEvents ShapeFrameD As Label
    Friend WithEvents ShapeFrameU As Label
    Friend WithEvents TxtDummy As TextBox
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BtnAdd1 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents BtnAdd2 As Button
    Friend WithEvents BtnAdd3 As Button
    Friend WithEvents BtnAdd4 As Button
    Friend WithEvents BtnAdd5 As Button
    Friend WithEvents BtnAdd6 As Button
    Friend WithEvents BtnAdd7 As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents LblConfigName As Label
    Friend WithEvents LblLine As Label
    Friend WithEvents MenuCtrl As ContextMenuStrip
    Friend WithEvents ChkLock As CheckBox
    Friend WithEvents LblMultiSelect As Label
    Friend WithEvents LblPropertyHeader As Label
    Friend WithEvents LblRectU As Label
    Friend WithEvents LblRectD As Label
    Friend WithEvents LblRectR As Label
    Friend WithEvents LblRectL As Label
    Friend WithEvents BtnSave As Button
    Friend WithEvents BtnCopy As Button
    Friend WithEvents Panel3 As Panel
End Class
