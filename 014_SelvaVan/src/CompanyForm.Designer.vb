<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CompanyForm
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.CompanyName_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.CRN_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label3 = New DevExpress.XtraEditors.LabelControl()
        Me.TaxRecord_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label4 = New DevExpress.XtraEditors.LabelControl()
        Me.StreetName_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label5 = New DevExpress.XtraEditors.LabelControl()
        Me.BuildingNumber_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label6 = New DevExpress.XtraEditors.LabelControl()
        Me.PlotIdentification_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label7 = New DevExpress.XtraEditors.LabelControl()
        Me.CitySubdivisionName_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label8 = New DevExpress.XtraEditors.LabelControl()
        Me.CityName_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label9 = New DevExpress.XtraEditors.LabelControl()
        Me.PostalCode_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label10 = New DevExpress.XtraEditors.LabelControl()
        Me.CountrySubEntity_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label11 = New DevExpress.XtraEditors.LabelControl()
        Me.CountryCode_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Label12 = New DevExpress.XtraEditors.LabelControl()
        Me.Phone_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.Save_BTN = New DevExpress.XtraEditors.SimpleButton()
        Me.Close_BTN = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.CompanyName_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CRN_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TaxRecord_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StreetName_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BuildingNumber_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PlotIdentification_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CitySubdivisionName_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CityName_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PostalCode_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CountrySubEntity_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CountryCode_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Phone_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "اسم الشركة"
        '
        'CompanyName_TXT
        '
        Me.CompanyName_TXT.Location = New System.Drawing.Point(145, 12)
        Me.CompanyName_TXT.Name = "CompanyName_TXT"
        Me.CompanyName_TXT.Size = New System.Drawing.Size(250, 22)
        Me.CompanyName_TXT.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "السجل التجاري"
        '
        'CRN_TXT
        '
        Me.CRN_TXT.Location = New System.Drawing.Point(145, 40)
        Me.CRN_TXT.Name = "CRN_TXT"
        Me.CRN_TXT.Size = New System.Drawing.Size(250, 22)
        Me.CRN_TXT.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "الرقم الضريبي"
        '
        'TaxRecord_TXT
        '
        Me.TaxRecord_TXT.Location = New System.Drawing.Point(145, 68)
        Me.TaxRecord_TXT.Name = "TaxRecord_TXT"
        Me.TaxRecord_TXT.Size = New System.Drawing.Size(250, 22)
        Me.TaxRecord_TXT.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "الشارع"
        '
        'StreetName_TXT
        '
        Me.StreetName_TXT.Location = New System.Drawing.Point(145, 96)
        Me.StreetName_TXT.Name = "StreetName_TXT"
        Me.StreetName_TXT.Size = New System.Drawing.Size(250, 22)
        Me.StreetName_TXT.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "رقم المبنى"
        '
        'BuildingNumber_TXT
        '
        Me.BuildingNumber_TXT.Location = New System.Drawing.Point(145, 124)
        Me.BuildingNumber_TXT.Name = "BuildingNumber_TXT"
        Me.BuildingNumber_TXT.Size = New System.Drawing.Size(250, 22)
        Me.BuildingNumber_TXT.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 16)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "الرقم الإضافي"
        '
        'PlotIdentification_TXT
        '
        Me.PlotIdentification_TXT.Location = New System.Drawing.Point(145, 152)
        Me.PlotIdentification_TXT.Name = "PlotIdentification_TXT"
        Me.PlotIdentification_TXT.Size = New System.Drawing.Size(250, 22)
        Me.PlotIdentification_TXT.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 183)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "الحي"
        '
        'CitySubdivisionName_TXT
        '
        Me.CitySubdivisionName_TXT.Location = New System.Drawing.Point(145, 180)
        Me.CitySubdivisionName_TXT.Name = "CitySubdivisionName_TXT"
        Me.CitySubdivisionName_TXT.Size = New System.Drawing.Size(250, 22)
        Me.CitySubdivisionName_TXT.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 211)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "المدينة"
        '
        'CityName_TXT
        '
        Me.CityName_TXT.Location = New System.Drawing.Point(145, 208)
        Me.CityName_TXT.Name = "CityName_TXT"
        Me.CityName_TXT.Size = New System.Drawing.Size(250, 22)
        Me.CityName_TXT.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 239)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(130, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "الرمز البريدي"
        '
        'PostalCode_TXT
        '
        Me.PostalCode_TXT.Location = New System.Drawing.Point(145, 236)
        Me.PostalCode_TXT.Name = "PostalCode_TXT"
        Me.PostalCode_TXT.Size = New System.Drawing.Size(250, 22)
        Me.PostalCode_TXT.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 267)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(130, 16)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "المنطقة"
        '
        'CountrySubEntity_TXT
        '
        Me.CountrySubEntity_TXT.Location = New System.Drawing.Point(145, 264)
        Me.CountrySubEntity_TXT.Name = "CountrySubEntity_TXT"
        Me.CountrySubEntity_TXT.Size = New System.Drawing.Size(250, 22)
        Me.CountrySubEntity_TXT.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 295)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(130, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "رمز الدولة"
        '
        'CountryCode_TXT
        '
        Me.CountryCode_TXT.Location = New System.Drawing.Point(145, 292)
        Me.CountryCode_TXT.Name = "CountryCode_TXT"
        Me.CountryCode_TXT.Size = New System.Drawing.Size(250, 22)
        Me.CountryCode_TXT.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 323)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(130, 16)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "الهاتف"
        '
        'Phone_TXT
        '
        Me.Phone_TXT.Location = New System.Drawing.Point(145, 320)
        Me.Phone_TXT.Name = "Phone_TXT"
        Me.Phone_TXT.Size = New System.Drawing.Size(250, 22)
        Me.Phone_TXT.TabIndex = 23
        '
        'Save_BTN
        '
        Me.Save_BTN.Location = New System.Drawing.Point(145, 353)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(120, 30)
        Me.Save_BTN.TabIndex = 24
        Me.Save_BTN.Text = "حفظ"
        '
        'Close_BTN
        '
        Me.Close_BTN.Location = New System.Drawing.Point(275, 353)
        Me.Close_BTN.Name = "Close_BTN"
        Me.Close_BTN.Size = New System.Drawing.Size(120, 30)
        Me.Close_BTN.TabIndex = 25
        Me.Close_BTN.Text = "إغلاق"
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 398)
        Me.Controls.Add(Me.Close_BTN)
        Me.Controls.Add(Me.Save_BTN)
        Me.Controls.Add(Me.Phone_TXT)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CountryCode_TXT)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CountrySubEntity_TXT)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.PostalCode_TXT)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CityName_TXT)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CitySubdivisionName_TXT)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PlotIdentification_TXT)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BuildingNumber_TXT)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.StreetName_TXT)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TaxRecord_TXT)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CRN_TXT)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CompanyName_TXT)
        Me.Controls.Add(Me.Label1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "الشركة"
        CType(Me.Phone_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CountryCode_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CountrySubEntity_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PostalCode_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CityName_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CitySubdivisionName_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PlotIdentification_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BuildingNumber_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StreetName_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TaxRecord_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CRN_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanyName_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CompanyName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CRN_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TaxRecord_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents StreetName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BuildingNumber_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PlotIdentification_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CitySubdivisionName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CityName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PostalCode_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CountrySubEntity_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CountryCode_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Phone_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Save_BTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Close_BTN As DevExpress.XtraEditors.SimpleButton
End Class
