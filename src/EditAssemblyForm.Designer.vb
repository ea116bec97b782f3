<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAssemblyForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextBoxSearchText = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBoxState = New System.Windows.Forms.ComboBox
        Me.ComboBoxDisplayState = New System.Windows.Forms.ComboBox
        Me.ButtonMaterialDatabaseRef = New System.Windows.Forms.Button
        Me.TextBoxMaterialDatabase = New System.Windows.Forms.TextBox
        Me.ComboBoxMaterial = New System.Windows.Forms.ComboBox
        Me.ComboBoxCategory = New System.Windows.Forms.ComboBox
        Me.ComboBoxConfiguration = New System.Windows.Forms.ComboBox
        Me.ListViewComponents = New System.Windows.Forms.ListView
        Me.構成部品名 = New System.Windows.Forms.ColumnHeader
        Me.レベル = New System.Windows.Forms.ColumnHeader
        Me.インスタンス = New System.Windows.Forms.ColumnHeader
        Me.状態 = New System.Windows.Forms.ColumnHeader
        Me.表示 = New System.Windows.Forms.ColumnHeader
        Me.コンフィギュレーション = New System.Windows.Forms.ColumnHeader
        Me.材料名 = New System.Windows.Forms.ColumnHeader
        Me.ButtonDelete = New RaldaTix.ButtonEx
        Me.ButtonReplace = New RaldaTix.ButtonEx
        Me.Label1 = New RaldaTix.LabelEx
        Me.ButtonUnFilter = New RaldaTix.ButtonEx
        Me.CheckBoxCaseSensitive = New RaldaTix.CheckBoxEx
        Me.RadioButtonFilterByMaterialName = New RaldaTix.RadioButtonEx
        Me.RadioButtonFilterByComponentName = New RaldaTix.RadioButtonEx
        Me.CheckBoxExactMatch = New RaldaTix.CheckBoxEx
        Me.ButtonFilter = New RaldaTix.ButtonEx
        Me.ButtonClose = New RaldaTix.ButtonEx
        Me.Label4 = New RaldaTix.LabelEx
        Me.Label2 = New RaldaTix.LabelEx
        Me.ButtonApply = New RaldaTix.ButtonEx
        Me.Label8 = New RaldaTix.LabelEx
        Me.Label7 = New RaldaTix.LabelEx
        Me.Label6 = New RaldaTix.LabelEx
        Me.Label3 = New RaldaTix.LabelEx
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ButtonDelete)
        Me.GroupBox5.Controls.Add(Me.ButtonReplace)
        Me.GroupBox5.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(714, 367)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(194, 121)
        Me.GroupBox5.TabIndex = 58
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "構成部品"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.ButtonUnFilter)
        Me.GroupBox4.Controls.Add(Me.CheckBoxCaseSensitive)
        Me.GroupBox4.Controls.Add(Me.RadioButtonFilterByMaterialName)
        Me.GroupBox4.Controls.Add(Me.RadioButtonFilterByComponentName)
        Me.GroupBox4.Controls.Add(Me.CheckBoxExactMatch)
        Me.GroupBox4.Controls.Add(Me.ButtonFilter)
        Me.GroupBox4.Controls.Add(Me.TextBoxSearchText)
        Me.GroupBox4.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(896, 88)
        Me.GroupBox4.TabIndex = 57
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "リストの絞り込み"
        '
        'TextBoxSearchText
        '
        Me.TextBoxSearchText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxSearchText.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxSearchText.Location = New System.Drawing.Point(220, 37)
        Me.TextBoxSearchText.Name = "TextBoxSearchText"
        Me.TextBoxSearchText.Size = New System.Drawing.Size(278, 25)
        Me.TextBoxSearchText.TabIndex = 47
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBoxState)
        Me.GroupBox1.Controls.Add(Me.ComboBoxDisplayState)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ButtonMaterialDatabaseRef)
        Me.GroupBox1.Controls.Add(Me.TextBoxMaterialDatabase)
        Me.GroupBox1.Controls.Add(Me.ButtonApply)
        Me.GroupBox1.Controls.Add(Me.ComboBoxMaterial)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.ComboBoxCategory)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ComboBoxConfiguration)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 367)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(696, 180)
        Me.GroupBox1.TabIndex = 55
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "状態/表示/コンフィギュレーション/材料の変更"
        '
        'ComboBoxState
        '
        Me.ComboBoxState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxState.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBoxState.FormattingEnabled = True
        Me.ComboBoxState.Items.AddRange(New Object() {"", "解除済み(通常)", "ライトウェイト", "抑制"})
        Me.ComboBoxState.Location = New System.Drawing.Point(58, 28)
        Me.ComboBoxState.Name = "ComboBoxState"
        Me.ComboBoxState.Size = New System.Drawing.Size(184, 25)
        Me.ComboBoxState.TabIndex = 64
        '
        'ComboBoxDisplayState
        '
        Me.ComboBoxDisplayState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDisplayState.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBoxDisplayState.FormattingEnabled = True
        Me.ComboBoxDisplayState.Items.AddRange(New Object() {"", "表示", "非表示"})
        Me.ComboBoxDisplayState.Location = New System.Drawing.Point(58, 61)
        Me.ComboBoxDisplayState.Name = "ComboBoxDisplayState"
        Me.ComboBoxDisplayState.Size = New System.Drawing.Size(184, 25)
        Me.ComboBoxDisplayState.TabIndex = 63
        '
        'ButtonMaterialDatabaseRef
        '
        Me.ButtonMaterialDatabaseRef.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonMaterialDatabaseRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMaterialDatabaseRef.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonMaterialDatabaseRef.Location = New System.Drawing.Point(651, 28)
        Me.ButtonMaterialDatabaseRef.Name = "ButtonMaterialDatabaseRef"
        Me.ButtonMaterialDatabaseRef.Size = New System.Drawing.Size(28, 23)
        Me.ButtonMaterialDatabaseRef.TabIndex = 60
        Me.ButtonMaterialDatabaseRef.Text = "..."
        Me.ButtonMaterialDatabaseRef.UseVisualStyleBackColor = True
        '
        'TextBoxMaterialDatabase
        '
        Me.TextBoxMaterialDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMaterialDatabase.Enabled = False
        Me.TextBoxMaterialDatabase.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxMaterialDatabase.Location = New System.Drawing.Point(352, 26)
        Me.TextBoxMaterialDatabase.Name = "TextBoxMaterialDatabase"
        Me.TextBoxMaterialDatabase.Size = New System.Drawing.Size(293, 25)
        Me.TextBoxMaterialDatabase.TabIndex = 59
        '
        'ComboBoxMaterial
        '
        Me.ComboBoxMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMaterial.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBoxMaterial.FormattingEnabled = True
        Me.ComboBoxMaterial.Location = New System.Drawing.Point(352, 96)
        Me.ComboBoxMaterial.Name = "ComboBoxMaterial"
        Me.ComboBoxMaterial.Size = New System.Drawing.Size(327, 25)
        Me.ComboBoxMaterial.TabIndex = 56
        '
        'ComboBoxCategory
        '
        Me.ComboBoxCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCategory.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBoxCategory.FormattingEnabled = True
        Me.ComboBoxCategory.Location = New System.Drawing.Point(352, 61)
        Me.ComboBoxCategory.Name = "ComboBoxCategory"
        Me.ComboBoxCategory.Size = New System.Drawing.Size(327, 25)
        Me.ComboBoxCategory.TabIndex = 54
        '
        'ComboBoxConfiguration
        '
        Me.ComboBoxConfiguration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxConfiguration.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBoxConfiguration.FormattingEnabled = True
        Me.ComboBoxConfiguration.Location = New System.Drawing.Point(58, 119)
        Me.ComboBoxConfiguration.Name = "ComboBoxConfiguration"
        Me.ComboBoxConfiguration.Size = New System.Drawing.Size(184, 25)
        Me.ComboBoxConfiguration.TabIndex = 50
        '
        'ListViewComponents
        '
        Me.ListViewComponents.CheckBoxes = True
        Me.ListViewComponents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.構成部品名, Me.レベル, Me.インスタンス, Me.状態, Me.表示, Me.コンフィギュレーション, Me.材料名})
        Me.ListViewComponents.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListViewComponents.FullRowSelect = True
        Me.ListViewComponents.HideSelection = False
        Me.ListViewComponents.Location = New System.Drawing.Point(12, 106)
        Me.ListViewComponents.Name = "ListViewComponents"
        Me.ListViewComponents.Size = New System.Drawing.Size(896, 255)
        Me.ListViewComponents.TabIndex = 54
        Me.ListViewComponents.UseCompatibleStateImageBehavior = False
        Me.ListViewComponents.View = System.Windows.Forms.View.Details
        '
        '構成部品名
        '
        Me.構成部品名.Text = "構成部品名"
        Me.構成部品名.Width = 200
        '
        'レベル
        '
        Me.レベル.Text = "レベル"
        Me.レベル.Width = 50
        '
        'インスタンス
        '
        Me.インスタンス.Text = "インスタンス"
        Me.インスタンス.Width = 40
        '
        '状態
        '
        Me.状態.Text = "状態"
        Me.状態.Width = 107
        '
        '表示
        '
        Me.表示.Text = "表示"
        Me.表示.Width = 127
        '
        'コンフィギュレーション
        '
        Me.コンフィギュレーション.Text = "コンフィギュレーション"
        Me.コンフィギュレーション.Width = 162
        '
        '材料名
        '
        Me.材料名.Text = "材料名"
        Me.材料名.Width = 200
        '
        'ButtonDelete
        '
        Me.ButtonDelete.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelete.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonDelete.Location = New System.Drawing.Point(22, 75)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(150, 30)
        Me.ButtonDelete.TabIndex = 54
        Me.ButtonDelete.Text = "削除"
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ButtonReplace
        '
        Me.ButtonReplace.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonReplace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonReplace.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonReplace.Location = New System.Drawing.Point(22, 31)
        Me.ButtonReplace.Name = "ButtonReplace"
        Me.ButtonReplace.Size = New System.Drawing.Size(150, 30)
        Me.ButtonReplace.TabIndex = 53
        Me.ButtonReplace.Text = "置き換え"
        Me.ButtonReplace.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(141, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 17)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "検索文字列"
        '
        'ButtonUnFilter
        '
        Me.ButtonUnFilter.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonUnFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonUnFilter.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonUnFilter.Location = New System.Drawing.Point(774, 32)
        Me.ButtonUnFilter.Name = "ButtonUnFilter"
        Me.ButtonUnFilter.Size = New System.Drawing.Size(100, 30)
        Me.ButtonUnFilter.TabIndex = 53
        Me.ButtonUnFilter.Text = "絞り込み解除"
        Me.ButtonUnFilter.UseVisualStyleBackColor = True
        '
        'CheckBoxCaseSensitive
        '
        Me.CheckBoxCaseSensitive.AutoSize = True
        Me.CheckBoxCaseSensitive.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxCaseSensitive.Location = New System.Drawing.Point(527, 52)
        Me.CheckBoxCaseSensitive.Name = "CheckBoxCaseSensitive"
        Me.CheckBoxCaseSensitive.Size = New System.Drawing.Size(128, 21)
        Me.CheckBoxCaseSensitive.TabIndex = 52
        Me.CheckBoxCaseSensitive.Text = "英大小文字を区別"
        Me.CheckBoxCaseSensitive.UseVisualStyleBackColor = True
        '
        'RadioButtonFilterByMaterialName
        '
        Me.RadioButtonFilterByMaterialName.AutoSize = True
        Me.RadioButtonFilterByMaterialName.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButtonFilterByMaterialName.Location = New System.Drawing.Point(20, 55)
        Me.RadioButtonFilterByMaterialName.Name = "RadioButtonFilterByMaterialName"
        Me.RadioButtonFilterByMaterialName.Size = New System.Drawing.Size(65, 21)
        Me.RadioButtonFilterByMaterialName.TabIndex = 51
        Me.RadioButtonFilterByMaterialName.Text = "材料名"
        Me.RadioButtonFilterByMaterialName.UseVisualStyleBackColor = True
        '
        'RadioButtonFilterByComponentName
        '
        Me.RadioButtonFilterByComponentName.AutoSize = True
        Me.RadioButtonFilterByComponentName.Checked = True
        Me.RadioButtonFilterByComponentName.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButtonFilterByComponentName.Location = New System.Drawing.Point(20, 28)
        Me.RadioButtonFilterByComponentName.Name = "RadioButtonFilterByComponentName"
        Me.RadioButtonFilterByComponentName.Size = New System.Drawing.Size(91, 21)
        Me.RadioButtonFilterByComponentName.TabIndex = 50
        Me.RadioButtonFilterByComponentName.TabStop = True
        Me.RadioButtonFilterByComponentName.Text = "構成部品名"
        Me.RadioButtonFilterByComponentName.UseVisualStyleBackColor = True
        '
        'CheckBoxExactMatch
        '
        Me.CheckBoxExactMatch.AutoSize = True
        Me.CheckBoxExactMatch.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxExactMatch.Location = New System.Drawing.Point(527, 29)
        Me.CheckBoxExactMatch.Name = "CheckBoxExactMatch"
        Me.CheckBoxExactMatch.Size = New System.Drawing.Size(79, 21)
        Me.CheckBoxExactMatch.TabIndex = 49
        Me.CheckBoxExactMatch.Text = "完全一致"
        Me.CheckBoxExactMatch.UseVisualStyleBackColor = True
        '
        'ButtonFilter
        '
        Me.ButtonFilter.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonFilter.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonFilter.Location = New System.Drawing.Point(662, 32)
        Me.ButtonFilter.Name = "ButtonFilter"
        Me.ButtonFilter.Size = New System.Drawing.Size(100, 30)
        Me.ButtonFilter.TabIndex = 48
        Me.ButtonFilter.Text = "絞り込み"
        Me.ButtonFilter.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonClose.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonClose.Location = New System.Drawing.Point(797, 512)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(111, 30)
        Me.ButtonClose.TabIndex = 56
        Me.ButtonClose.Text = "閉じる"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 17)
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "状態"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 17)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "表示"
        '
        'ButtonApply
        '
        Me.ButtonApply.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonApply.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonApply.Location = New System.Drawing.Point(579, 138)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(100, 30)
        Me.ButtonApply.TabIndex = 58
        Me.ButtonApply.Text = "適用"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(255, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 17)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "材料"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(255, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 17)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "カテゴリ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(255, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 17)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "材料データベース"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Yu Gothic UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 17)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "コンフィギュレーション"
        '
        'EditAssemblyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(920, 553)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListViewComponents)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditAssemblyForm"
        Me.ShowIcon = False
        Me.Text = "アセンブリ構成編集ツール"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxSearchText As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxState As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDisplayState As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonMaterialDatabaseRef As System.Windows.Forms.Button
    Friend WithEvents TextBoxMaterialDatabase As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxMaterial As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCategory As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxConfiguration As System.Windows.Forms.ComboBox
    Friend WithEvents ListViewComponents As System.Windows.Forms.ListView
    Friend WithEvents 構成部品名 As System.Windows.Forms.ColumnHeader
    Friend WithEvents レベル As System.Windows.Forms.ColumnHeader
    Friend WithEvents インスタンス As System.Windows.Forms.ColumnHeader
    Friend WithEvents 状態 As System.Windows.Forms.ColumnHeader
    Friend WithEvents 表示 As System.Windows.Forms.ColumnHeader
    Friend WithEvents コンフィギュレーション As System.Windows.Forms.ColumnHeader
    Friend WithEvents 材料名 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonDelete As ButtonEx
    Friend WithEvents ButtonReplace As ButtonEx
    Friend WithEvents Label1 As LabelEx
    Friend WithEvents ButtonUnFilter As ButtonEx
    Friend WithEvents CheckBoxCaseSensitive As CheckBoxEx
    Friend WithEvents RadioButtonFilterByMaterialName As RadioButtonEx
    Friend WithEvents RadioButtonFilterByComponentName As RadioButtonEx
    Friend WithEvents CheckBoxExactMatch As CheckBoxEx
    Friend WithEvents ButtonFilter As ButtonEx
    Friend WithEvents ButtonClose As ButtonEx
    Friend WithEvents Label4 As LabelEx
    Friend WithEvents Label2 As LabelEx
    Friend WithEvents ButtonApply As ButtonEx
    Friend WithEvents Label8 As LabelEx
    Friend WithEvents Label7 As LabelEx
    Friend WithEvents Label6 As LabelEx
    Friend WithEvents Label3 As LabelEx

End Class
