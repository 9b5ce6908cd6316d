<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class bulkForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(bulkForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SearchGridView = New System.Windows.Forms.DataGridView()
        Me.Selected_Company = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Company_Search = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.firmenSitz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.jahrColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Search_Results = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Search_Button = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.searchTermLocked = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.firmenSitzLocked = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.jahrColumnLocked = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.searchLongLocked = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rangeBox = New System.Windows.Forms.TextBox()
        Me.buttonSuche = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.buttonEingabe = New System.Windows.Forms.Button()
        Me.buttonDownload = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.SearchGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(472, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Wähle einen Bereich aus der Firmennamen enthält um Jahresabschlüsse als Liste her" &
    "unterzuladen."
        '
        'SearchGridView
        '
        Me.SearchGridView.AllowUserToAddRows = False
        Me.SearchGridView.AllowUserToDeleteRows = False
        Me.SearchGridView.AllowUserToResizeRows = False
        Me.SearchGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SearchGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Selected_Company, Me.Company_Search, Me.firmenSitz, Me.jahrColumn, Me.Search_Results, Me.Search_Button, Me.searchTermLocked, Me.firmenSitzLocked, Me.jahrColumnLocked, Me.searchLongLocked})
        Me.SearchGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SearchGridView.Location = New System.Drawing.Point(0, 0)
        Me.SearchGridView.Name = "SearchGridView"
        Me.SearchGridView.RowHeadersVisible = False
        Me.SearchGridView.RowHeadersWidth = 102
        Me.SearchGridView.Size = New System.Drawing.Size(919, 365)
        Me.SearchGridView.TabIndex = 1
        '
        'Selected_Company
        '
        Me.Selected_Company.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Selected_Company.HeaderText = "✓"
        Me.Selected_Company.MinimumWidth = 12
        Me.Selected_Company.Name = "Selected_Company"
        Me.Selected_Company.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Selected_Company.ToolTipText = "Diesen Abschluss zum Download auswählen"
        Me.Selected_Company.Width = 21
        '
        'Company_Search
        '
        Me.Company_Search.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Company_Search.FillWeight = 20.0!
        Me.Company_Search.HeaderText = "Suchbegriff"
        Me.Company_Search.MinimumWidth = 100
        Me.Company_Search.Name = "Company_Search"
        '
        'firmenSitz
        '
        Me.firmenSitz.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.firmenSitz.HeaderText = "Firmensitz"
        Me.firmenSitz.MinimumWidth = 100
        Me.firmenSitz.Name = "firmenSitz"
        '
        'jahrColumn
        '
        Me.jahrColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.jahrColumn.HeaderText = "Jahr"
        Me.jahrColumn.MinimumWidth = 30
        Me.jahrColumn.Name = "jahrColumn"
        Me.jahrColumn.Width = 52
        '
        'Search_Results
        '
        Me.Search_Results.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Search_Results.HeaderText = "Suchergebnisse"
        Me.Search_Results.MinimumWidth = 100
        Me.Search_Results.Name = "Search_Results"
        '
        'Search_Button
        '
        Me.Search_Button.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Search_Button.HeaderText = "Suche"
        Me.Search_Button.MinimumWidth = 12
        Me.Search_Button.Name = "Search_Button"
        Me.Search_Button.ReadOnly = True
        Me.Search_Button.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Search_Button.Width = 44
        '
        'searchTermLocked
        '
        Me.searchTermLocked.HeaderText = "suchBegriffLocked"
        Me.searchTermLocked.MinimumWidth = 12
        Me.searchTermLocked.Name = "searchTermLocked"
        Me.searchTermLocked.ReadOnly = True
        Me.searchTermLocked.Visible = False
        Me.searchTermLocked.Width = 250
        '
        'firmenSitzLocked
        '
        Me.firmenSitzLocked.HeaderText = "firmenSitzLocked"
        Me.firmenSitzLocked.MinimumWidth = 12
        Me.firmenSitzLocked.Name = "firmenSitzLocked"
        Me.firmenSitzLocked.ReadOnly = True
        Me.firmenSitzLocked.Visible = False
        Me.firmenSitzLocked.Width = 250
        '
        'jahrColumnLocked
        '
        Me.jahrColumnLocked.HeaderText = "jahrColumnLocked"
        Me.jahrColumnLocked.MinimumWidth = 12
        Me.jahrColumnLocked.Name = "jahrColumnLocked"
        Me.jahrColumnLocked.ReadOnly = True
        Me.jahrColumnLocked.Visible = False
        Me.jahrColumnLocked.Width = 250
        '
        'searchLongLocked
        '
        Me.searchLongLocked.HeaderText = "searchLongLocked"
        Me.searchLongLocked.MinimumWidth = 12
        Me.searchLongLocked.Name = "searchLongLocked"
        Me.searchLongLocked.ReadOnly = True
        Me.searchLongLocked.Visible = False
        Me.searchLongLocked.Width = 250
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SearchGridView)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(919, 365)
        Me.Panel1.TabIndex = 11
        '
        'rangeBox
        '
        Me.rangeBox.Location = New System.Drawing.Point(127, 52)
        Me.rangeBox.Name = "rangeBox"
        Me.rangeBox.ReadOnly = True
        Me.rangeBox.Size = New System.Drawing.Size(98, 20)
        Me.rangeBox.TabIndex = 9
        '
        'buttonSuche
        '
        Me.buttonSuche.Location = New System.Drawing.Point(331, 43)
        Me.buttonSuche.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.buttonSuche.Name = "buttonSuche"
        Me.buttonSuche.Size = New System.Drawing.Size(70, 36)
        Me.buttonSuche.TabIndex = 0
        Me.buttonSuche.Text = "Reports suchen"
        Me.buttonSuche.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Ausgewählter Bereich:"
        '
        'buttonEingabe
        '
        Me.buttonEingabe.Location = New System.Drawing.Point(230, 51)
        Me.buttonEingabe.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.buttonEingabe.Name = "buttonEingabe"
        Me.buttonEingabe.Size = New System.Drawing.Size(77, 24)
        Me.buttonEingabe.TabIndex = 3
        Me.buttonEingabe.Text = "Neu wählen"
        Me.buttonEingabe.UseVisualStyleBackColor = True
        '
        'buttonDownload
        '
        Me.buttonDownload.Enabled = False
        Me.buttonDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonDownload.Location = New System.Drawing.Point(405, 43)
        Me.buttonDownload.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.buttonDownload.Name = "buttonDownload"
        Me.buttonDownload.Size = New System.Drawing.Size(75, 36)
        Me.buttonDownload.TabIndex = 2
        Me.buttonDownload.Text = "Download"
        Me.buttonDownload.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(558, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Wir empfehlen für mehrere Jahre die Angabe der gleichen Firma mehrmals mit einer " &
    "extra Spalte für das jeweilige Jahr."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(589, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(322, 26)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Möchtest du dir eine Datenbank aus Finanzkennzahlen aufbauen?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sprich uns an, wir helfen ger" &
    "ne: team@reportservice.example."
        '
        'bulkForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(919, 445)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rangeBox)
        Me.Controls.Add(Me.buttonDownload)
        Me.Controls.Add(Me.buttonSuche)
        Me.Controls.Add(Me.buttonEingabe)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "bulkForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "melrizo.net Bulk Download"
        CType(Me.SearchGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents SearchGridView As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents rangeBox As TextBox
    Friend WithEvents buttonSuche As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents buttonEingabe As Button
    Friend WithEvents buttonDownload As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Selected_Company As DataGridViewCheckBoxColumn
    Friend WithEvents Company_Search As DataGridViewTextBoxColumn
    Friend WithEvents firmenSitz As DataGridViewTextBoxColumn
    Friend WithEvents jahrColumn As DataGridViewTextBoxColumn
    Friend WithEvents Search_Results As DataGridViewComboBoxColumn
    Friend WithEvents Search_Button As DataGridViewButtonColumn
    Friend WithEvents searchTermLocked As DataGridViewTextBoxColumn
    Friend WithEvents firmenSitzLocked As DataGridViewTextBoxColumn
    Friend WithEvents jahrColumnLocked As DataGridViewTextBoxColumn
    Friend WithEvents searchLongLocked As DataGridViewTextBoxColumn
End Class
