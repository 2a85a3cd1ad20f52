<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmContracts
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_СубъектРФ = New System.Windows.Forms.Label()
        Me.cmbox_СубъектРФ = New System.Windows.Forms.ComboBox()
        Me.lbl_Лесничество = New System.Windows.Forms.Label()
        Me.cmbox_Лесничество = New System.Windows.Forms.ComboBox()
        Me.lbl_Раздел = New System.Windows.Forms.Label()
        Me.cmbox_Раздел = New System.Windows.Forms.ComboBox()
        Me.cmbox_ПериодОтчета = New System.Windows.Forms.ComboBox()
        Me.btn_Сохранить = New System.Windows.Forms.Button()
        Me.btn_Закрыть = New System.Windows.Forms.Button()
        Me.btn_Удалить = New System.Windows.Forms.Button()
        Me.btn_Добавить = New System.Windows.Forms.Button()
        Me.lbl_Данные = New System.Windows.Forms.Label()
        Me.dgv_Данные = New System.Windows.Forms.DataGridView()
        Me.lbl_Плюс = New System.Windows.Forms.Label()
        Me.dgv_Плюс = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgv_Данные, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv_Плюс, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 10
        For i As Integer = 0 To 9
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Next
        Me.TableLayoutPanel1.Controls.Add(Me.lbl_СубъектРФ, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbox_СубъектРФ, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lbl_Лесничество, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbox_Лесничество, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lbl_Раздел, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbox_Раздел, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Сохранить, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Добавить, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Удалить, 8, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Закрыть, 9, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1100, 34)
        '
        'lbl_СубъектРФ
        '
        Me.lbl_СубъектРФ.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_СубъектРФ.AutoSize = True
        Me.lbl_СубъектРФ.Name = "lbl_СубъектРФ"
        Me.lbl_СубъектРФ.Text = "Субъект РФ:"
        '
        'cmbox_СубъектРФ
        '
        Me.cmbox_СубъектРФ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_СубъектРФ.Enabled = False
        Me.cmbox_СубъектРФ.Name = "cmbox_СубъектРФ"
        Me.cmbox_СубъектРФ.Size = New System.Drawing.Size(220, 21)
        '
        'lbl_Лесничество
        '
        Me.lbl_Лесничество.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_Лесничество.AutoSize = True
        Me.lbl_Лесничество.Name = "lbl_Лесничество"
        Me.lbl_Лесничество.Text = "Лесничество:"
        '
        'cmbox_Лесничество
        '
        Me.cmbox_Лесничество.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Лесничество.Name = "cmbox_Лесничество"
        Me.cmbox_Лесничество.Size = New System.Drawing.Size(220, 21)
        '
        'lbl_Раздел
        '
        Me.lbl_Раздел.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_Раздел.AutoSize = True
        Me.lbl_Раздел.Name = "lbl_Раздел"
        Me.lbl_Раздел.Text = "Раздел:"
        '
        'cmbox_Раздел
        '
        Me.cmbox_Раздел.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Раздел.Name = "cmbox_Раздел"
        Me.cmbox_Раздел.Size = New System.Drawing.Size(260, 21)
        '
        'cmbox_ПериодОтчета
        '
        Me.cmbox_ПериодОтчета.Name = "cmbox_ПериодОтчета"
        Me.cmbox_ПериодОтчета.Visible = False
        '
        'btn_Сохранить
        '
        Me.btn_Сохранить.AutoSize = True
        Me.btn_Сохранить.Name = "btn_Сохранить"
        Me.btn_Сохранить.Text = "Сохранить"
        '
        'btn_Добавить
        '
        Me.btn_Добавить.AutoSize = True
        Me.btn_Добавить.Name = "btn_Добавить"
        Me.btn_Добавить.Text = "Добавить строку"
        Me.btn_Добавить.Visible = False
        '
        'btn_Удалить
        '
        Me.btn_Удалить.AutoSize = True
        Me.btn_Удалить.Name = "btn_Удалить"
        Me.btn_Удалить.Text = "Удалить строку"
        Me.btn_Удалить.Visible = False
        '
        'btn_Закрыть
        '
        Me.btn_Закрыть.AutoSize = True
        Me.btn_Закрыть.Name = "btn_Закрыть"
        Me.btn_Закрыть.Text = "Закрыть"
        '
        'lbl_Данные
        '
        Me.lbl_Данные.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_Данные.Name = "lbl_Данные"
        Me.lbl_Данные.Size = New System.Drawing.Size(1100, 18)
        Me.lbl_Данные.Visible = False
        '
        'dgv_Данные
        '
        Me.dgv_Данные.AllowUserToAddRows = False
        Me.dgv_Данные.AllowUserToDeleteRows = False
        Me.dgv_Данные.ColumnHeadersDefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_Данные.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_Данные.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv_Данные.Name = "dgv_Данные"
        '
        'lbl_Плюс
        '
        Me.lbl_Плюс.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbl_Плюс.Name = "lbl_Плюс"
        Me.lbl_Плюс.Size = New System.Drawing.Size(1100, 18)
        Me.lbl_Плюс.Text = "Плюсовые деревья"
        Me.lbl_Плюс.Visible = False
        '
        'dgv_Плюс
        '
        Me.dgv_Плюс.AllowUserToAddRows = False
        Me.dgv_Плюс.AllowUserToDeleteRows = False
        Me.dgv_Плюс.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgv_Плюс.Name = "dgv_Плюс"
        Me.dgv_Плюс.Size = New System.Drawing.Size(1100, 250)
        Me.dgv_Плюс.Visible = False
        '
        'frmContracts
        '
        Me.ClientSize = New System.Drawing.Size(1100, 650)
        Me.Controls.Add(Me.dgv_Данные)
        Me.Controls.Add(Me.lbl_Данные)
        Me.Controls.Add(Me.lbl_Плюс)
        Me.Controls.Add(Me.dgv_Плюс)
        Me.Controls.Add(Me.cmbox_ПериодОтчета)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Name = "frmContracts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ввод и редактирование данных"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgv_Данные, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv_Плюс, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_СубъектРФ As System.Windows.Forms.Label
    Friend WithEvents cmbox_СубъектРФ As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Лесничество As System.Windows.Forms.Label
    Friend WithEvents cmbox_Лесничество As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Раздел As System.Windows.Forms.Label
    Friend WithEvents cmbox_Раздел As System.Windows.Forms.ComboBox
    Friend WithEvents cmbox_ПериодОтчета As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Сохранить As System.Windows.Forms.Button
    Friend WithEvents btn_Закрыть As System.Windows.Forms.Button
    Friend WithEvents btn_Удалить As System.Windows.Forms.Button
    Friend WithEvents btn_Добавить As System.Windows.Forms.Button
    Friend WithEvents lbl_Данные As System.Windows.Forms.Label
    Friend WithEvents dgv_Данные As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_Плюс As System.Windows.Forms.Label
    Friend WithEvents dgv_Плюс As System.Windows.Forms.DataGridView
End Class
