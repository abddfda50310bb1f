<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVersionChecker
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVersionChecker))
        Me.BtnVerif = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LviExeDLL = New System.Windows.Forms.ListView()
        Me.ColExe = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColVer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColCompany = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColProd = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColProdV = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColCheck = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColFramework = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColArch = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColNS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColDeps = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImlIco = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnUpdate = New System.Windows.Forms.Button()
        Me.LblDateFile = New System.Windows.Forms.Label()
        Me.MyToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnSelect = New System.Windows.Forms.Button()
        Me.TxtFolder = New System.Windows.Forms.TextBox()
        Me.LblInternal = New System.Windows.Forms.Label()
        Me.SelectFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.BtnHelp = New System.Windows.Forms.Button()
        Me.ChkDLL = New System.Windows.Forms.CheckBox()
        Me.ChkSubFolders = New System.Windows.Forms.CheckBox()
        Me.ChkInconnus = New System.Windows.Forms.CheckBox()
        Me.ChkDifferents = New System.Windows.Forms.CheckBox()
        Me.ChkOk = New System.Windows.Forms.CheckBox()
        Me.BtnPrint = New System.Windows.Forms.Button()
        Me.pbRun = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'BtnVerif
        '
        Me.BtnVerif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnVerif.Location = New System.Drawing.Point(460, 5)
        Me.BtnVerif.Name = "BtnVerif"
        Me.BtnVerif.Size = New System.Drawing.Size(70, 22)
        Me.BtnVerif.TabIndex = 0
        Me.BtnVerif.Text = "Vérifier"
        Me.BtnVerif.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Chemin"
        '
        'LviExeDLL
        '
        Me.LviExeDLL.AllowColumnReorder = True
        Me.LviExeDLL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LviExeDLL.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColExe, Me.ColVer, Me.ColCompany, Me.ColProd, Me.ColProdV, Me.ColCheck, Me.ColFramework, Me.ColArch, Me.ColNS, Me.ColDeps})
        Me.LviExeDLL.FullRowSelect = True
        Me.LviExeDLL.GridLines = True
        Me.LviExeDLL.LargeImageList = Me.ImlIco
        Me.LviExeDLL.Location = New System.Drawing.Point(0, 71)
        Me.LviExeDLL.MultiSelect = False
        Me.LviExeDLL.Name = "LviExeDLL"
        Me.LviExeDLL.Size = New System.Drawing.Size(995, 486)
        Me.LviExeDLL.SmallImageList = Me.ImlIco
        Me.LviExeDLL.StateImageList = Me.ImlIco
        Me.LviExeDLL.TabIndex = 3
        Me.LviExeDLL.UseCompatibleStateImageBehavior = False
        Me.LviExeDLL.View = System.Windows.Forms.View.Details
        '
        'ColExe
        '
        Me.ColExe.Text = "Programme"
        Me.ColExe.Width = 200
        '
        'ColVer
        '
        Me.ColVer.Text = "Version"
        Me.ColVer.Width = 75
        '
        'ColCompany
        '
        Me.ColCompany.Text = "Société"
        Me.ColCompany.Width = 110
        '
        'ColProd
        '
        Me.ColProd.Text = "Produit"
        Me.ColProd.Width = 110
        '
        'ColProdV
        '
        Me.ColProdV.Text = "Version Produit"
        Me.ColProdV.Width = 75
        '
        'ColCheck
        '
        Me.ColCheck.Text = "Vérification"
        Me.ColCheck.Width = 170
        '
        'ColFramework
        '
        Me.ColFramework.Text = "Framework"
        Me.ColFramework.Width = 170
        '
        'ColArch
        '
        Me.ColArch.Text = "Architecture"
        Me.ColArch.Width = 80
        '
        'ColNS
        '
        Me.ColNS.Text = "Namespsaces"
        Me.ColNS.Width = 200
        '
        'ColDeps
        '
        Me.ColDeps.Text = "Dependances"
        Me.ColDeps.Width = 800
        '
        'ImlIco
        '
        Me.ImlIco.ImageStream = CType(resources.GetObject("ImlIco.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImlIco.TransparentColor = System.Drawing.Color.Transparent
        Me.ImlIco.Images.SetKeyName(0, "Question.ico")
        '
        'BtnUpdate
        '
        Me.BtnUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUpdate.Enabled = False
        Me.BtnUpdate.Location = New System.Drawing.Point(896, 6)
        Me.BtnUpdate.Name = "BtnUpdate"
        Me.BtnUpdate.Size = New System.Drawing.Size(70, 22)
        Me.BtnUpdate.TabIndex = 9
        Me.BtnUpdate.Text = "Générer"
        Me.BtnUpdate.UseVisualStyleBackColor = True
        Me.BtnUpdate.Visible = False
        '
        'LblDateFile
        '
        Me.LblDateFile.AutoSize = True
        Me.LblDateFile.ForeColor = System.Drawing.SystemColors.GrayText
        Me.LblDateFile.Location = New System.Drawing.Point(3, 55)
        Me.LblDateFile.Name = "LblDateFile"
        Me.LblDateFile.Size = New System.Drawing.Size(13, 13)
        Me.LblDateFile.TabIndex = 10
        Me.LblDateFile.Text = "?"
        Me.MyToolTips.SetToolTip(Me.LblDateFile, "Information sur le fichiers des versions")
        '
        'BtnSelect
        '
        Me.BtnSelect.Location = New System.Drawing.Point(430, 5)
        Me.BtnSelect.Name = "BtnSelect"
        Me.BtnSelect.Size = New System.Drawing.Size(24, 22)
        Me.BtnSelect.TabIndex = 12
        Me.BtnSelect.Text = "..."
        Me.MyToolTips.SetToolTip(Me.BtnSelect, "Sélection du dossier à analyser. Analyse aussi les sous dossiers.")
        Me.BtnSelect.UseVisualStyleBackColor = True
        '
        'TxtFolder
        '
        Me.TxtFolder.BackColor = System.Drawing.SystemColors.Info
        Me.TxtFolder.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LastPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TxtFolder.Location = New System.Drawing.Point(52, 6)
        Me.TxtFolder.Name = "TxtFolder"
        Me.TxtFolder.Size = New System.Drawing.Size(378, 20)
        Me.TxtFolder.TabIndex = 1
        Me.TxtFolder.Text = My.MySettings.Default.LastPath
        Me.MyToolTips.SetToolTip(Me.TxtFolder, "Chemin d'analyse des versions. Les noms UNC fonctionnenent mais ne permettent pas " &
        "d'afficher les icones.")
        '
        'LblInternal
        '
        Me.LblInternal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblInternal.AutoSize = True
        Me.LblInternal.ForeColor = System.Drawing.SystemColors.GrayText
        Me.LblInternal.Location = New System.Drawing.Point(893, 55)
        Me.LblInternal.Name = "LblInternal"
        Me.LblInternal.Size = New System.Drawing.Size(102, 13)
        Me.LblInternal.TabIndex = 11
        Me.LblInternal.Text = "Mise à jour possible "
        Me.LblInternal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblInternal.Visible = False
        '
        'SelectFolder
        '
        Me.SelectFolder.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.SelectFolder.ShowNewFolderButton = False
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Location = New System.Drawing.Point(969, 6)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(26, 22)
        Me.BtnHelp.TabIndex = 13
        Me.BtnHelp.Text = "?"
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'ChkDLL
        '
        Me.ChkDLL.Checked = True
        Me.ChkDLL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDLL.Image = My.Resources.Resources.Application
        Me.ChkDLL.Location = New System.Drawing.Point(460, 23)
        Me.ChkDLL.Name = "ChkDLL"
        Me.ChkDLL.Size = New System.Drawing.Size(70, 28)
        Me.ChkDLL.TabIndex = 15
        Me.ChkDLL.Text = "DLLs"
        Me.ChkDLL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ChkDLL.UseVisualStyleBackColor = True
        '
        'ChkSubFolders
        '
        Me.ChkSubFolders.Checked = True
        Me.ChkSubFolders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSubFolders.Image = My.Resources.Resources.Folder
        Me.ChkSubFolders.Location = New System.Drawing.Point(536, 23)
        Me.ChkSubFolders.Name = "ChkSubFolders"
        Me.ChkSubFolders.Size = New System.Drawing.Size(152, 28)
        Me.ChkSubFolders.TabIndex = 14
        Me.ChkSubFolders.Text = "Parcourir les dossiers"
        Me.ChkSubFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ChkSubFolders.UseVisualStyleBackColor = True
        '
        'ChkInconnus
        '
        Me.ChkInconnus.BackColor = System.Drawing.Color.Transparent
        Me.ChkInconnus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ChkInconnus.Image = My.Resources.Resources.Question
        Me.ChkInconnus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChkInconnus.Location = New System.Drawing.Point(52, 23)
        Me.ChkInconnus.Name = "ChkInconnus"
        Me.ChkInconnus.Size = New System.Drawing.Size(133, 28)
        Me.ChkInconnus.TabIndex = 6
        Me.ChkInconnus.Text = "Lister les inconnus"
        Me.ChkInconnus.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ChkInconnus.UseVisualStyleBackColor = False
        '
        'ChkDifferents
        '
        Me.ChkDifferents.Checked = True
        Me.ChkDifferents.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDifferents.Image = My.Resources.Resources.Bad_mark
        Me.ChkDifferents.Location = New System.Drawing.Point(192, 23)
        Me.ChkDifferents.Name = "ChkDifferents"
        Me.ChkDifferents.Size = New System.Drawing.Size(134, 28)
        Me.ChkDifferents.TabIndex = 6
        Me.ChkDifferents.Text = "Lister les non à jour"
        Me.ChkDifferents.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ChkDifferents.UseVisualStyleBackColor = True
        '
        'ChkOk
        '
        Me.ChkOk.Image = My.Resources.Resources.Good_mark
        Me.ChkOk.Location = New System.Drawing.Point(338, 23)
        Me.ChkOk.Name = "ChkOk"
        Me.ChkOk.Size = New System.Drawing.Size(123, 28)
        Me.ChkOk.TabIndex = 8
        Me.ChkOk.Text = "Lister les à jour"
        Me.ChkOk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ChkOk.UseVisualStyleBackColor = True
        '
        'BtnPrint
        '
        Me.BtnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPrint.Location = New System.Drawing.Point(536, 4)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(70, 22)
        Me.BtnPrint.TabIndex = 16
        Me.BtnPrint.Text = "Exporter"
        Me.BtnPrint.UseVisualStyleBackColor = True
        '
        'pbRun
        '
        Me.pbRun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRun.Location = New System.Drawing.Point(0, 4)
        Me.pbRun.Name = "pbRun"
        Me.pbRun.Size = New System.Drawing.Size(995, 23)
        Me.pbRun.Step = 5
        Me.pbRun.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbRun.TabIndex = 17
        Me.pbRun.Visible = False
        '
        'FrmVersionChecker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(995, 558)
        Me.Controls.Add(Me.BtnVerif)
        Me.Controls.Add(Me.BtnPrint)
        Me.Controls.Add(Me.ChkDLL)
        Me.Controls.Add(Me.ChkSubFolders)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnSelect)
        Me.Controls.Add(Me.LblInternal)
        Me.Controls.Add(Me.TxtFolder)
        Me.Controls.Add(Me.ChkInconnus)
        Me.Controls.Add(Me.ChkDifferents)
        Me.Controls.Add(Me.LblDateFile)
        Me.Controls.Add(Me.BtnUpdate)
        Me.Controls.Add(Me.ChkOk)
        Me.Controls.Add(Me.LviExeDLL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbRun)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmVersionChecker"
        Me.Text = "Vérification des versions de programme"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnVerif As Button
    Friend WithEvents TxtFolder As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LviExeDLL As ListView
    Friend WithEvents ImlIco As ImageList
    Friend WithEvents ColExe As ColumnHeader
    Friend WithEvents ColVer As ColumnHeader
    Friend WithEvents ColCompany As ColumnHeader
    Friend WithEvents ColProd As ColumnHeader
    Friend WithEvents ColProdV As ColumnHeader
    Friend WithEvents ColCheck As ColumnHeader
    Friend WithEvents ChkDifferents As CheckBox
    Friend WithEvents ChkInconnus As CheckBox
    Friend WithEvents ChkOk As CheckBox
    Friend WithEvents BtnUpdate As Button
    Friend WithEvents LblDateFile As Label
    Friend WithEvents MyToolTips As ToolTip
    Friend WithEvents LblInternal As Label
    Friend WithEvents SelectFolder As FolderBrowserDialog
    Friend WithEvents BtnSelect As Button
    Friend WithEvents BtnHelp As Button
    Friend WithEvents ChkSubFolders As CheckBox
    Friend WithEvents ColFramework As ColumnHeader
    Friend WithEvents ColDeps As ColumnHeader
    Friend WithEvents ChkDLL As CheckBox
    Friend WithEvents BtnPrint As Button
    Friend WithEvents pbRun As ProgressBar
    Friend WithEvents ColNS As ColumnHeader
    Friend WithEvents ColArch As ColumnHeader
End Class
