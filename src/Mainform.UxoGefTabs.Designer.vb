Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnUpdateParrots As Button
    Friend WithEvents TabUXO As TabPage
    Friend WithEvents TblLytPnlUXOMain As TableLayoutPanel
    Friend WithEvents ChrtUXO As DataVisualization.Charting.Chart
    Friend WithEvents TblLytPnlUXORight As TableLayoutPanel
    Friend WithEvents GrpTestSettings As GroupBox
    Friend WithEvents Label64 As Label
    Friend WithEvents TxtBxUxoTestName As TextBox
    Friend WithEvents GrpTestControls As GroupBox
    Friend WithEvents BtnStopUXOTest As Button
    Friend WithEvents BtnStartUXOTest As Button
    Friend WithEvents Label68 As Label
    Friend WithEvents Label67 As Label
    Friend WithEvents Label66 As Label
    Friend WithEvents Label65 As Label
    Friend WithEvents TxtBxUXOItot As TextBox
    Friend WithEvents TxtBxUXOIy As TextBox
    Friend WithEvents TxtBxUXOIx As TextBox
    Friend WithEvents TxtBxUXODepth As TextBox
    Friend WithEvents Label69 As Label
    Friend WithEvents TxtBxPuls2cmUXO As TextBox
    'Backgroundworkers
    Friend WithEvents BckgrndWorkerUXO As System.ComponentModel.BackgroundWorker

    Friend WithEvents ChckBxUXOInclinoReset As CheckBox
    Friend WithEvents ChckBxUXODepthReset As CheckBox
    Friend WithEvents Label71 As Label
    Friend WithEvents TxtBxUXOAngleMax As TextBox
    Friend WithEvents Label70 As Label
    Friend WithEvents TxtBxUXOAngleMin As TextBox
    Friend WithEvents BckgrndWrkerZeroInclino As System.ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Label72 As Label
    Friend WithEvents Label73 As Label
    Friend WithEvents MskTxtBxTimeout As MaskedTextBox
    Friend WithEvents BtnChangeTimeout As Button
    Friend WithEvents Label74 As Label
    Friend WithEvents CmbBxStartAddress As ComboBox
    Friend WithEvents CmbBxCalFiles As ComboBox
    Friend WithEvents Label76 As Label
    Friend WithEvents OrcaDataSet As OrcaDataSet
    Friend WithEvents WirelineBindingSource As BindingSource
    Friend WithEvents WirelineTableAdapter As OrcaDataSetTableAdapters.WirelineTableAdapter
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BtnProcessWirelineFromFile As Button
    Friend WithEvents BtnProcessWirelineFromDatabase As Button
    Friend WithEvents Label79 As Label
    Friend WithEvents CmbBxRawDataInDatabase As ComboBox
    Friend WithEvents TabPageGEF As TabPage
    Friend WithEvents Label81 As Label
    Friend WithEvents TxtBxFileOwner As TextBox
    Friend WithEvents Label80 As Label
    Friend WithEvents TxtBxCountryCode As TextBox
    Friend WithEvents Label78 As Label
    Friend WithEvents TxtBxTaxNumber As TextBox
    Friend WithEvents Label77 As Label
End Class
