<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Abfrage_Fenster
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Abfrage_Fenster))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.companyBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.resultBox = New System.Windows.Forms.ListBox()
        Me.buttonSearch = New System.Windows.Forms.Button()
        Me.buttonReport = New System.Windows.Forms.Button()
        Me.buttonBulk = New System.Windows.Forms.Button()
        Me.Firmensitz = New System.Windows.Forms.Label()
        Me.boxFirmensitz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.boxJahr = New System.Windows.Forms.TextBox()
        Me.boxExtended = New System.Windows.Forms.CheckBox()
        Me.alleDownload = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.companyRegisterNumber = New System.Windows.Forms.TextBox()
        Me.companyRegisterType = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Firmensuche:"
        '
        'companyBox
        '
        Me.companyBox.Location = New System.Drawing.Point(21, 39)
        Me.companyBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.companyBox.Name = "companyBox"
        Me.companyBox.Size = New System.Drawing.Size(236, 22)
        Me.companyBox.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Suchergebnisse:"
        '
        'resultBox
        '
        Me.resultBox.FormattingEnabled = True
        Me.resultBox.ItemHeight = 16
        Me.resultBox.Location = New System.Drawing.Point(21, 136)
        Me.resultBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.resultBox.Name = "resultBox"
        Me.resultBox.Size = New System.Drawing.Size(1049, 356)
        Me.resultBox.TabIndex = 4
        '
        'buttonSearch
        '
        Me.buttonSearch.Location = New System.Drawing.Point(756, 28)
        Me.buttonSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.buttonSearch.Name = "buttonSearch"
        Me.buttonSearch.Size = New System.Drawing.Size(76, 44)
        Me.buttonSearch.TabIndex = 3
        Me.buttonSearch.Text = "Suchen"
        Me.buttonSearch.UseVisualStyleBackColor = True
        '
        'buttonReport
        '
        Me.buttonReport.Enabled = False
        Me.buttonReport.Location = New System.Drawing.Point(837, 28)
        Me.buttonReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.buttonReport.Name = "buttonReport"
        Me.buttonReport.Size = New System.Drawing.Size(93, 44)
        Me.buttonReport.TabIndex = 5
        Me.buttonReport.Text = "Download"
        Me.buttonReport.UseVisualStyleBackColor = True
        '
        'buttonBulk
        '
        Me.buttonBulk.Location = New System.Drawing.Point(980, 28)
        Me.buttonBulk.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.buttonBulk.Name = "buttonBulk"
        Me.buttonBulk.Size = New System.Drawing.Size(93, 44)
        Me.buttonBulk.TabIndex = 8
        Me.buttonBulk.Text = "Bulk"
        Me.buttonBulk.UseVisualStyleBackColor = True
        '
        'Firmensitz
        '
        Me.Firmensitz.AutoSize = True
        Me.Firmensitz.Location = New System.Drawing.Point(263, 20)
        Me.Firmensitz.Name = "Firmensitz"
        Me.Firmensitz.Size = New System.Drawing.Size(88, 20)
        Me.Firmensitz.TabIndex = 0
        Me.Firmensitz.Text = "Firmensitz:"
        '
        'boxFirmensitz
        '
        Me.boxFirmensitz.Location = New System.Drawing.Point(264, 39)
        Me.boxFirmensitz.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.boxFirmensitz.Name = "boxFirmensitz"
        Me.boxFirmensitz.Size = New System.Drawing.Size(148, 22)
        Me.boxFirmensitz.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(419, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Jahr:"
        '
        'boxJahr
        '
        Me.boxJahr.Location = New System.Drawing.Point(419, 39)
        Me.boxJahr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.boxJahr.Name = "boxJahr"
        Me.boxJahr.Size = New System.Drawing.Size(100, 22)
        Me.boxJahr.TabIndex = 2
        '
        'boxExtended
        '
        Me.boxExtended.AutoSize = True
        Me.boxExtended.Location = New System.Drawing.Point(544, 32)
        Me.boxExtended.Margin = New System.Windows.Forms.Padding(4)
        Me.boxExtended.Name = "boxExtended"
        Me.boxExtended.Size = New System.Drawing.Size(189, 20)
        Me.boxExtended.TabIndex = 6
        Me.boxExtended.Text = "mehr Ergebnisse anzeigen"
        Me.boxExtended.UseVisualStyleBackColor = True
        '
        'alleDownload
        '
        Me.alleDownload.AutoSize = True
        Me.alleDownload.Location = New System.Drawing.Point(544, 54)
        Me.alleDownload.Margin = New System.Windows.Forms.Padding(4)
        Me.alleDownload.Name = "alleDownload"
        Me.alleDownload.Size = New System.Drawing.Size(191, 20)
        Me.alleDownload.TabIndex = 7
        Me.alleDownload.Text = "Download aller Ergebnisse"
        Me.alleDownload.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(992, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "v20260306"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Registerart"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(197, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Registernummer:"
        '
        'companyRegisterNumber
        '
        Me.companyRegisterNumber.Location = New System.Drawing.Point(201, 85)
        Me.companyRegisterNumber.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.companyRegisterNumber.Name = "companyRegisterNumber"
        Me.companyRegisterNumber.Size = New System.Drawing.Size(148, 22)
        Me.companyRegisterNumber.TabIndex = 1
        '
        'companyRegisterType
        '
        Me.companyRegisterType.FormattingEnabled = True
        Me.companyRegisterType.Items.AddRange(New Object() {"Genossenschaftsregister", "Gesellschaftsregister", "HRA", "HRB", "Partnerschaftsregister"})
        Me.companyRegisterType.Location = New System.Drawing.Point(23, 83)
        Me.companyRegisterType.Name = "companyRegisterType"
        Me.companyRegisterType.Size = New System.Drawing.Size(165, 24)
        Me.companyRegisterType.TabIndex = 10
        '
        'Abfrage_Fenster
        '
        Me.AcceptButton = Me.buttonSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(1087, 506)
        Me.Controls.Add(Me.companyRegisterType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.alleDownload)
        Me.Controls.Add(Me.boxExtended)
        Me.Controls.Add(Me.buttonBulk)
        Me.Controls.Add(Me.buttonReport)
        Me.Controls.Add(Me.buttonSearch)
        Me.Controls.Add(Me.resultBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.boxJahr)
        Me.Controls.Add(Me.companyRegisterNumber)
        Me.Controls.Add(Me.boxFirmensitz)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Firmensitz)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.companyBox)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "Abfrage_Fenster"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "melrizo.net Suche"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents companyBox As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents resultBox As ListBox
    Friend WithEvents buttonSearch As Button
    Friend WithEvents buttonReport As Button
    Friend WithEvents buttonBulk As Button
    Friend WithEvents Firmensitz As Label
    Friend WithEvents boxFirmensitz As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents boxJahr As TextBox
    Friend WithEvents boxExtended As CheckBox
    Friend WithEvents alleDownload As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents companyRegisterNumber As TextBox
    Friend WithEvents companyRegisterType As ComboBox
End Class
