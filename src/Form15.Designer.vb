<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form15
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
        ComboBox38 = New ComboBox()
        ComboBox37 = New ComboBox()
        Button9 = New Button()
        Button8 = New Button()
        Button7 = New Button()
        Button6 = New Button()
        Button5 = New Button()
        Button4 = New Button()
        Button3 = New Button()
        ComboBox36 = New ComboBox()
        ComboBox35 = New ComboBox()
        ComboBox34 = New ComboBox()
        ComboBox33 = New ComboBox()
        ComboBox32 = New ComboBox()
        Button2 = New Button()
        ComboBox31 = New ComboBox()
        RadioButton2 = New RadioButton()
        RadioButton1 = New RadioButton()
        Button1 = New Button()
        Label31 = New Label()
        Label26 = New Label()
        ComboBox26 = New ComboBox()
        Label27 = New Label()
        ComboBox27 = New ComboBox()
        Label28 = New Label()
        ComboBox28 = New ComboBox()
        Label29 = New Label()
        ComboBox29 = New ComboBox()
        Label30 = New Label()
        ComboBox30 = New ComboBox()
        Label21 = New Label()
        ComboBox21 = New ComboBox()
        Label22 = New Label()
        ComboBox22 = New ComboBox()
        Label23 = New Label()
        ComboBox23 = New ComboBox()
        Label24 = New Label()
        ComboBox24 = New ComboBox()
        Label25 = New Label()
        ComboBox25 = New ComboBox()
        Label16 = New Label()
        ComboBox16 = New ComboBox()
        Label17 = New Label()
        ComboBox17 = New ComboBox()
        Label18 = New Label()
        ComboBox18 = New ComboBox()
        Label19 = New Label()
        ComboBox19 = New ComboBox()
        Label20 = New Label()
        ComboBox20 = New ComboBox()
        Label11 = New Label()
        ComboBox11 = New ComboBox()
        Label12 = New Label()
        ComboBox12 = New ComboBox()
        Label13 = New Label()
        ComboBox13 = New ComboBox()
        Label14 = New Label()
        ComboBox14 = New ComboBox()
        Label15 = New Label()
        ComboBox15 = New ComboBox()
        Label10 = New Label()
        ComboBox10 = New ComboBox()
        Label9 = New Label()
        ComboBox9 = New ComboBox()
        Label8 = New Label()
        ComboBox8 = New ComboBox()
        Label7 = New Label()
        ComboBox7 = New ComboBox()
        Label4 = New Label()
        Label5 = New Label()
        Label6 = New Label()
        Label3 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        ComboBox6 = New ComboBox()
        ComboBox5 = New ComboBox()
        ComboBox4 = New ComboBox()
        ComboBox3 = New ComboBox()
        ComboBox2 = New ComboBox()
        ComboBox1 = New ComboBox()
        SuspendLayout()
        ' 
        ' ComboBox38
        ' 
        ComboBox38.FormattingEnabled = True
        ComboBox38.Location = New Point(28, 426)
        ComboBox38.Name = "ComboBox38"
        ComboBox38.Size = New Size(163, 20)
        ComboBox38.TabIndex = 1086
        ' 
        ' ComboBox37
        ' 
        ComboBox37.FormattingEnabled = True
        ComboBox37.Location = New Point(28, 383)
        ComboBox37.Name = "ComboBox37"
        ComboBox37.Size = New Size(163, 20)
        ComboBox37.TabIndex = 1085
        ' 
        ' Button9
        ' 
        Button9.Location = New Point(202, 426)
        Button9.Name = "Button9"
        Button9.Size = New Size(56, 22)
        Button9.TabIndex = 1084
        Button9.Text = "呼込"
        Button9.UseVisualStyleBackColor = True
        ' 
        ' Button8
        ' 
        Button8.Location = New Point(202, 383)
        Button8.Name = "Button8"
        Button8.Size = New Size(56, 22)
        Button8.TabIndex = 1083
        Button8.Text = "保存"
        Button8.UseVisualStyleBackColor = True
        ' 
        ' Button7
        ' 
        Button7.Location = New Point(393, 330)
        Button7.Name = "Button7"
        Button7.Size = New Size(70, 28)
        Button7.TabIndex = 1082
        Button7.Text = "問題選択6"
        Button7.UseVisualStyleBackColor = True
        ' 
        ' Button6
        ' 
        Button6.Location = New Point(393, 280)
        Button6.Name = "Button6"
        Button6.Size = New Size(70, 28)
        Button6.TabIndex = 1081
        Button6.Text = "問題選択5"
        Button6.UseVisualStyleBackColor = True
        ' 
        ' Button5
        ' 
        Button5.Location = New Point(393, 228)
        Button5.Name = "Button5"
        Button5.Size = New Size(70, 28)
        Button5.TabIndex = 1080
        Button5.Text = "問題選択4"
        Button5.UseVisualStyleBackColor = True
        ' 
        ' Button4
        ' 
        Button4.Location = New Point(393, 175)
        Button4.Name = "Button4"
        Button4.Size = New Size(70, 28)
        Button4.TabIndex = 1079
        Button4.Text = "問題選択3"
        Button4.UseVisualStyleBackColor = True
        ' 
        ' Button3
        ' 
        Button3.Location = New Point(393, 122)
        Button3.Name = "Button3"
        Button3.Size = New Size(70, 28)
        Button3.TabIndex = 1078
        Button3.Text = "問題選択2"
        Button3.UseVisualStyleBackColor = True
        ' 
        ' ComboBox36
        ' 
        ComboBox36.FormattingEnabled = True
        ComboBox36.Location = New Point(330, 335)
        ComboBox36.Name = "ComboBox36"
        ComboBox36.Size = New Size(45, 20)
        ComboBox36.TabIndex = 1077
        ComboBox36.Text = "A6"
        ' 
        ' ComboBox35
        ' 
        ComboBox35.FormattingEnabled = True
        ComboBox35.Location = New Point(330, 285)
        ComboBox35.Name = "ComboBox35"
        ComboBox35.Size = New Size(45, 20)
        ComboBox35.TabIndex = 1076
        ComboBox35.Text = "A5"
        ' 
        ' ComboBox34
        ' 
        ComboBox34.FormattingEnabled = True
        ComboBox34.Location = New Point(330, 233)
        ComboBox34.Name = "ComboBox34"
        ComboBox34.Size = New Size(45, 20)
        ComboBox34.TabIndex = 1075
        ComboBox34.Text = "A4"
        ' 
        ' ComboBox33
        ' 
        ComboBox33.FormattingEnabled = True
        ComboBox33.Location = New Point(330, 180)
        ComboBox33.Name = "ComboBox33"
        ComboBox33.Size = New Size(45, 20)
        ComboBox33.TabIndex = 1074
        ComboBox33.Text = "A3"
        ' 
        ' ComboBox32
        ' 
        ComboBox32.FormattingEnabled = True
        ComboBox32.Location = New Point(330, 127)
        ComboBox32.Name = "ComboBox32"
        ComboBox32.Size = New Size(45, 20)
        ComboBox32.TabIndex = 1073
        ComboBox32.Text = "A2"
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(393, 69)
        Button2.Name = "Button2"
        Button2.Size = New Size(70, 28)
        Button2.TabIndex = 1072
        Button2.Text = "問題選択1"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' ComboBox31
        ' 
        ComboBox31.FormattingEnabled = True
        ComboBox31.Location = New Point(330, 74)
        ComboBox31.Name = "ComboBox31"
        ComboBox31.Size = New Size(45, 20)
        ComboBox31.TabIndex = 1071
        ComboBox31.Text = "A1"
        ' 
        ' RadioButton2
        ' 
        RadioButton2.AutoSize = True
        RadioButton2.Location = New Point(416, 426)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New Size(47, 16)
        RadioButton2.TabIndex = 1070
        RadioButton2.Text = "細字"
        RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' RadioButton1
        ' 
        RadioButton1.AutoSize = True
        RadioButton1.Checked = True
        RadioButton1.Location = New Point(416, 386)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New Size(47, 16)
        RadioButton1.TabIndex = 1069
        RadioButton1.TabStop = True
        RadioButton1.Text = "太字"
        RadioButton1.UseVisualStyleBackColor = True
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(299, 386)
        Button1.Name = "Button1"
        Button1.Size = New Size(100, 29)
        Button1.TabIndex = 1068
        Button1.Text = "印刷実行"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label31
        ' 
        Label31.AutoSize = True
        Label31.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label31.Location = New Point(12, 9)
        Label31.Name = "Label31"
        Label31.Size = New Size(145, 16)
        Label31.TabIndex = 1067
        Label31.Text = "問題選択指定form"
        ' 
        ' Label26
        ' 
        Label26.AutoSize = True
        Label26.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label26.Location = New Point(30, 316)
        Label26.Name = "Label26"
        Label26.Size = New Size(38, 16)
        Label26.TabIndex = 1066
        Label26.Text = "(26)"
        ' 
        ' ComboBox26
        ' 
        ComboBox26.FormattingEnabled = True
        ComboBox26.Location = New Point(32, 335)
        ComboBox26.Name = "ComboBox26"
        ComboBox26.Size = New Size(45, 20)
        ComboBox26.TabIndex = 1065
        ComboBox26.Text = "A6"
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label27.Location = New Point(79, 316)
        Label27.Name = "Label27"
        Label27.Size = New Size(38, 16)
        Label27.TabIndex = 1064
        Label27.Text = "(27)"
        ' 
        ' ComboBox27
        ' 
        ComboBox27.FormattingEnabled = True
        ComboBox27.Location = New Point(81, 335)
        ComboBox27.Name = "ComboBox27"
        ComboBox27.Size = New Size(45, 20)
        ComboBox27.TabIndex = 1063
        ComboBox27.Text = "A6"
        ' 
        ' Label28
        ' 
        Label28.AutoSize = True
        Label28.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label28.Location = New Point(130, 316)
        Label28.Name = "Label28"
        Label28.Size = New Size(38, 16)
        Label28.TabIndex = 1062
        Label28.Text = "(28)"
        ' 
        ' ComboBox28
        ' 
        ComboBox28.FormattingEnabled = True
        ComboBox28.Location = New Point(132, 335)
        ComboBox28.Name = "ComboBox28"
        ComboBox28.Size = New Size(45, 20)
        ComboBox28.TabIndex = 1061
        ComboBox28.Text = "A6"
        ' 
        ' Label29
        ' 
        Label29.AutoSize = True
        Label29.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label29.Location = New Point(179, 316)
        Label29.Name = "Label29"
        Label29.Size = New Size(38, 16)
        Label29.TabIndex = 1060
        Label29.Text = "(29)"
        ' 
        ' ComboBox29
        ' 
        ComboBox29.FormattingEnabled = True
        ComboBox29.Location = New Point(181, 335)
        ComboBox29.Name = "ComboBox29"
        ComboBox29.Size = New Size(45, 20)
        ComboBox29.TabIndex = 1059
        ComboBox29.Text = "A6"
        ' 
        ' Label30
        ' 
        Label30.AutoSize = True
        Label30.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label30.Location = New Point(231, 316)
        Label30.Name = "Label30"
        Label30.Size = New Size(38, 16)
        Label30.TabIndex = 1058
        Label30.Text = "(30)"
        ' 
        ' ComboBox30
        ' 
        ComboBox30.FormattingEnabled = True
        ComboBox30.Location = New Point(233, 335)
        ComboBox30.Name = "ComboBox30"
        ComboBox30.Size = New Size(45, 20)
        ComboBox30.TabIndex = 1057
        ComboBox30.Text = "A6"
        ' 
        ' Label21
        ' 
        Label21.AutoSize = True
        Label21.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label21.Location = New Point(29, 266)
        Label21.Name = "Label21"
        Label21.Size = New Size(38, 16)
        Label21.TabIndex = 1056
        Label21.Text = "(21)"
        ' 
        ' ComboBox21
        ' 
        ComboBox21.FormattingEnabled = True
        ComboBox21.Location = New Point(31, 285)
        ComboBox21.Name = "ComboBox21"
        ComboBox21.Size = New Size(45, 20)
        ComboBox21.TabIndex = 1055
        ComboBox21.Text = "A5"
        ' 
        ' Label22
        ' 
        Label22.AutoSize = True
        Label22.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label22.Location = New Point(78, 266)
        Label22.Name = "Label22"
        Label22.Size = New Size(38, 16)
        Label22.TabIndex = 1054
        Label22.Text = "(22)"
        ' 
        ' ComboBox22
        ' 
        ComboBox22.FormattingEnabled = True
        ComboBox22.Location = New Point(80, 285)
        ComboBox22.Name = "ComboBox22"
        ComboBox22.Size = New Size(45, 20)
        ComboBox22.TabIndex = 1053
        ComboBox22.Text = "A5"
        ' 
        ' Label23
        ' 
        Label23.AutoSize = True
        Label23.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label23.Location = New Point(129, 266)
        Label23.Name = "Label23"
        Label23.Size = New Size(38, 16)
        Label23.TabIndex = 1052
        Label23.Text = "(23)"
        ' 
        ' ComboBox23
        ' 
        ComboBox23.FormattingEnabled = True
        ComboBox23.Location = New Point(131, 285)
        ComboBox23.Name = "ComboBox23"
        ComboBox23.Size = New Size(45, 20)
        ComboBox23.TabIndex = 1051
        ComboBox23.Text = "A5"
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label24.Location = New Point(180, 266)
        Label24.Name = "Label24"
        Label24.Size = New Size(38, 16)
        Label24.TabIndex = 1050
        Label24.Text = "(24)"
        ' 
        ' ComboBox24
        ' 
        ComboBox24.FormattingEnabled = True
        ComboBox24.Location = New Point(182, 285)
        ComboBox24.Name = "ComboBox24"
        ComboBox24.Size = New Size(45, 20)
        ComboBox24.TabIndex = 1049
        ComboBox24.Text = "A5"
        ' 
        ' Label25
        ' 
        Label25.AutoSize = True
        Label25.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label25.Location = New Point(232, 266)
        Label25.Name = "Label25"
        Label25.Size = New Size(38, 16)
        Label25.TabIndex = 1048
        Label25.Text = "(25)"
        ' 
        ' ComboBox25
        ' 
        ComboBox25.FormattingEnabled = True
        ComboBox25.Location = New Point(234, 285)
        ComboBox25.Name = "ComboBox25"
        ComboBox25.Size = New Size(45, 20)
        ComboBox25.TabIndex = 1047
        ComboBox25.Text = "A5"
        ' 
        ' Label16
        ' 
        Label16.AutoSize = True
        Label16.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label16.Location = New Point(28, 214)
        Label16.Name = "Label16"
        Label16.Size = New Size(38, 16)
        Label16.TabIndex = 1046
        Label16.Text = "(16)"
        ' 
        ' ComboBox16
        ' 
        ComboBox16.FormattingEnabled = True
        ComboBox16.Location = New Point(30, 233)
        ComboBox16.Name = "ComboBox16"
        ComboBox16.Size = New Size(45, 20)
        ComboBox16.TabIndex = 1045
        ComboBox16.Text = "A4"
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label17.Location = New Point(77, 214)
        Label17.Name = "Label17"
        Label17.Size = New Size(38, 16)
        Label17.TabIndex = 1044
        Label17.Text = "(17)"
        ' 
        ' ComboBox17
        ' 
        ComboBox17.FormattingEnabled = True
        ComboBox17.Location = New Point(79, 233)
        ComboBox17.Name = "ComboBox17"
        ComboBox17.Size = New Size(45, 20)
        ComboBox17.TabIndex = 1043
        ComboBox17.Text = "A4"
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label18.Location = New Point(128, 214)
        Label18.Name = "Label18"
        Label18.Size = New Size(38, 16)
        Label18.TabIndex = 1042
        Label18.Text = "(18)"
        ' 
        ' ComboBox18
        ' 
        ComboBox18.FormattingEnabled = True
        ComboBox18.Location = New Point(130, 233)
        ComboBox18.Name = "ComboBox18"
        ComboBox18.Size = New Size(45, 20)
        ComboBox18.TabIndex = 1041
        ComboBox18.Text = "A4"
        ' 
        ' Label19
        ' 
        Label19.AutoSize = True
        Label19.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label19.Location = New Point(179, 214)
        Label19.Name = "Label19"
        Label19.Size = New Size(38, 16)
        Label19.TabIndex = 1040
        Label19.Text = "(19)"
        ' 
        ' ComboBox19
        ' 
        ComboBox19.FormattingEnabled = True
        ComboBox19.Location = New Point(181, 233)
        ComboBox19.Name = "ComboBox19"
        ComboBox19.Size = New Size(45, 20)
        ComboBox19.TabIndex = 1039
        ComboBox19.Text = "A4"
        ' 
        ' Label20
        ' 
        Label20.AutoSize = True
        Label20.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label20.Location = New Point(231, 214)
        Label20.Name = "Label20"
        Label20.Size = New Size(38, 16)
        Label20.TabIndex = 1038
        Label20.Text = "(20)"
        ' 
        ' ComboBox20
        ' 
        ComboBox20.FormattingEnabled = True
        ComboBox20.Location = New Point(233, 233)
        ComboBox20.Name = "ComboBox20"
        ComboBox20.Size = New Size(45, 20)
        ComboBox20.TabIndex = 1037
        ComboBox20.Text = "A4"
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label11.Location = New Point(28, 161)
        Label11.Name = "Label11"
        Label11.Size = New Size(38, 16)
        Label11.TabIndex = 1036
        Label11.Text = "(11)"
        ' 
        ' ComboBox11
        ' 
        ComboBox11.FormattingEnabled = True
        ComboBox11.Location = New Point(30, 180)
        ComboBox11.Name = "ComboBox11"
        ComboBox11.Size = New Size(45, 20)
        ComboBox11.TabIndex = 1035
        ComboBox11.Text = "A3"
        ' 
        ' Label12
        ' 
        Label12.AutoSize = True
        Label12.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label12.Location = New Point(77, 161)
        Label12.Name = "Label12"
        Label12.Size = New Size(38, 16)
        Label12.TabIndex = 1034
        Label12.Text = "(12)"
        ' 
        ' ComboBox12
        ' 
        ComboBox12.FormattingEnabled = True
        ComboBox12.Location = New Point(79, 180)
        ComboBox12.Name = "ComboBox12"
        ComboBox12.Size = New Size(45, 20)
        ComboBox12.TabIndex = 1033
        ComboBox12.Text = "A3"
        ' 
        ' Label13
        ' 
        Label13.AutoSize = True
        Label13.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label13.Location = New Point(128, 161)
        Label13.Name = "Label13"
        Label13.Size = New Size(38, 16)
        Label13.TabIndex = 1032
        Label13.Text = "(13)"
        ' 
        ' ComboBox13
        ' 
        ComboBox13.FormattingEnabled = True
        ComboBox13.Location = New Point(130, 180)
        ComboBox13.Name = "ComboBox13"
        ComboBox13.Size = New Size(45, 20)
        ComboBox13.TabIndex = 1031
        ComboBox13.Text = "A3"
        ' 
        ' Label14
        ' 
        Label14.AutoSize = True
        Label14.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label14.Location = New Point(179, 161)
        Label14.Name = "Label14"
        Label14.Size = New Size(38, 16)
        Label14.TabIndex = 1030
        Label14.Text = "(14)"
        ' 
        ' ComboBox14
        ' 
        ComboBox14.FormattingEnabled = True
        ComboBox14.Location = New Point(181, 180)
        ComboBox14.Name = "ComboBox14"
        ComboBox14.Size = New Size(45, 20)
        ComboBox14.TabIndex = 1029
        ComboBox14.Text = "A3"
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label15.Location = New Point(231, 161)
        Label15.Name = "Label15"
        Label15.Size = New Size(38, 16)
        Label15.TabIndex = 1028
        Label15.Text = "(15)"
        ' 
        ' ComboBox15
        ' 
        ComboBox15.FormattingEnabled = True
        ComboBox15.Location = New Point(233, 180)
        ComboBox15.Name = "ComboBox15"
        ComboBox15.Size = New Size(45, 20)
        ComboBox15.TabIndex = 1027
        ComboBox15.Text = "A3"
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label10.Location = New Point(230, 108)
        Label10.Name = "Label10"
        Label10.Size = New Size(38, 16)
        Label10.TabIndex = 1026
        Label10.Text = "(10)"
        ' 
        ' ComboBox10
        ' 
        ComboBox10.FormattingEnabled = True
        ComboBox10.Items.AddRange(New Object() {"A1", "A2", "A3", "A4", "A6", "A7", "B1", "B2", "B3", "B5", "B6", "B7", "B8", "C1", "C2", "C3", "C6", "D1", "D2", "D3", "D4", "D5", "D6", "E1", "E2", "E3", "E4", "E5", "E6"})
        ComboBox10.Location = New Point(232, 127)
        ComboBox10.Name = "ComboBox10"
        ComboBox10.Size = New Size(45, 20)
        ComboBox10.TabIndex = 1025
        ComboBox10.Text = "A2"
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label9.Location = New Point(180, 108)
        Label9.Name = "Label9"
        Label9.Size = New Size(29, 16)
        Label9.TabIndex = 1024
        Label9.Text = "(9)"
        ' 
        ' ComboBox9
        ' 
        ComboBox9.FormattingEnabled = True
        ComboBox9.Location = New Point(182, 127)
        ComboBox9.Name = "ComboBox9"
        ComboBox9.Size = New Size(45, 20)
        ComboBox9.TabIndex = 1023
        ComboBox9.Text = "A2"
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label8.Location = New Point(128, 108)
        Label8.Name = "Label8"
        Label8.Size = New Size(29, 16)
        Label8.TabIndex = 1022
        Label8.Text = "(8)"
        ' 
        ' ComboBox8
        ' 
        ComboBox8.FormattingEnabled = True
        ComboBox8.Location = New Point(130, 127)
        ComboBox8.Name = "ComboBox8"
        ComboBox8.Size = New Size(45, 20)
        ComboBox8.TabIndex = 1021
        ComboBox8.Text = "A2"
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label7.Location = New Point(77, 108)
        Label7.Name = "Label7"
        Label7.Size = New Size(29, 16)
        Label7.TabIndex = 1020
        Label7.Text = "(7)"
        ' 
        ' ComboBox7
        ' 
        ComboBox7.FormattingEnabled = True
        ComboBox7.Location = New Point(79, 127)
        ComboBox7.Name = "ComboBox7"
        ComboBox7.Size = New Size(45, 20)
        ComboBox7.TabIndex = 1019
        ComboBox7.Text = "A2"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label4.Location = New Point(178, 56)
        Label4.Name = "Label4"
        Label4.Size = New Size(29, 16)
        Label4.TabIndex = 1018
        Label4.Text = "(4)"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label5.Location = New Point(229, 55)
        Label5.Name = "Label5"
        Label5.Size = New Size(29, 16)
        Label5.TabIndex = 1017
        Label5.Text = "(5)"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label6.Location = New Point(27, 108)
        Label6.Name = "Label6"
        Label6.Size = New Size(29, 16)
        Label6.TabIndex = 1016
        Label6.Text = "(6)"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label3.Location = New Point(127, 56)
        Label3.Name = "Label3"
        Label3.Size = New Size(29, 16)
        Label3.TabIndex = 1015
        Label3.Text = "(3)"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label2.Location = New Point(76, 56)
        Label2.Name = "Label2"
        Label2.Size = New Size(29, 16)
        Label2.TabIndex = 1014
        Label2.Text = "(2)"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        Label1.Location = New Point(26, 56)
        Label1.Name = "Label1"
        Label1.Size = New Size(29, 16)
        Label1.TabIndex = 1013
        Label1.Text = "(1)"
        ' 
        ' ComboBox6
        ' 
        ComboBox6.FormattingEnabled = True
        ComboBox6.Location = New Point(29, 127)
        ComboBox6.Name = "ComboBox6"
        ComboBox6.Size = New Size(45, 20)
        ComboBox6.TabIndex = 1012
        ComboBox6.Text = "A2"
        ' 
        ' ComboBox5
        ' 
        ComboBox5.FormattingEnabled = True
        ComboBox5.Location = New Point(232, 74)
        ComboBox5.Name = "ComboBox5"
        ComboBox5.Size = New Size(45, 20)
        ComboBox5.TabIndex = 1011
        ComboBox5.Text = "A1"
        ' 
        ' ComboBox4
        ' 
        ComboBox4.FormattingEnabled = True
        ComboBox4.Location = New Point(181, 74)
        ComboBox4.Name = "ComboBox4"
        ComboBox4.Size = New Size(45, 20)
        ComboBox4.TabIndex = 1010
        ComboBox4.Text = "A1"
        ' 
        ' ComboBox3
        ' 
        ComboBox3.FormattingEnabled = True
        ComboBox3.Location = New Point(130, 74)
        ComboBox3.Name = "ComboBox3"
        ComboBox3.Size = New Size(45, 20)
        ComboBox3.TabIndex = 1009
        ComboBox3.Text = "A1"
        ' 
        ' ComboBox2
        ' 
        ComboBox2.FormattingEnabled = True
        ComboBox2.Location = New Point(79, 74)
        ComboBox2.Name = "ComboBox2"
        ComboBox2.Size = New Size(45, 20)
        ComboBox2.TabIndex = 1008
        ComboBox2.Text = "A1"
        ' 
        ' ComboBox1
        ' 
        ComboBox1.FormattingEnabled = True
        ComboBox1.Location = New Point(28, 74)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New Size(45, 20)
        ComboBox1.TabIndex = 1007
        ComboBox1.Text = "A1"
        ' 
        ' Form15
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(480, 466)
        Controls.Add(ComboBox38)
        Controls.Add(ComboBox37)
        Controls.Add(Button9)
        Controls.Add(Button8)
        Controls.Add(Button7)
        Controls.Add(Button6)
        Controls.Add(Button5)
        Controls.Add(Button4)
        Controls.Add(Button3)
        Controls.Add(ComboBox36)
        Controls.Add(ComboBox35)
        Controls.Add(ComboBox34)
        Controls.Add(ComboBox33)
        Controls.Add(ComboBox32)
        Controls.Add(Button2)
        Controls.Add(ComboBox31)
        Controls.Add(RadioButton2)
        Controls.Add(RadioButton1)
        Controls.Add(Button1)
        Controls.Add(Label31)
        Controls.Add(Label26)
        Controls.Add(ComboBox26)
        Controls.Add(Label27)
        Controls.Add(ComboBox27)
        Controls.Add(Label28)
        Controls.Add(ComboBox28)
        Controls.Add(Label29)
        Controls.Add(ComboBox29)
        Controls.Add(Label30)
        Controls.Add(ComboBox30)
        Controls.Add(Label21)
        Controls.Add(ComboBox21)
        Controls.Add(Label22)
        Controls.Add(ComboBox22)
        Controls.Add(Label23)
        Controls.Add(ComboBox23)
        Controls.Add(Label24)
        Controls.Add(ComboBox24)
        Controls.Add(Label25)
        Controls.Add(ComboBox25)
        Controls.Add(Label16)
        Controls.Add(ComboBox16)
        Controls.Add(Label17)
        Controls.Add(ComboBox17)
        Controls.Add(Label18)
        Controls.Add(ComboBox18)
        Controls.Add(Label19)
        Controls.Add(ComboBox19)
        Controls.Add(Label20)
        Controls.Add(ComboBox20)
        Controls.Add(Label11)
        Controls.Add(ComboBox11)
        Controls.Add(Label12)
        Controls.Add(ComboBox12)
        Controls.Add(Label13)
        Controls.Add(ComboBox13)
        Controls.Add(Label14)
        Controls.Add(ComboBox14)
        Controls.Add(Label15)
        Controls.Add(ComboBox15)
        Controls.Add(Label10)
        Controls.Add(ComboBox10)
        Controls.Add(Label9)
        Controls.Add(ComboBox9)
        Controls.Add(Label8)
        Controls.Add(ComboBox8)
        Controls.Add(Label7)
        Controls.Add(ComboBox7)
        Controls.Add(Label4)
        Controls.Add(Label5)
        Controls.Add(Label6)
        Controls.Add(Label3)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Controls.Add(ComboBox6)
        Controls.Add(ComboBox5)
        Controls.Add(ComboBox4)
        Controls.Add(ComboBox3)
        Controls.Add(ComboBox2)
        Controls.Add(ComboBox1)
        Name = "Form15"
        Text = "Form15"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents ComboBox38 As ComboBox
    Friend WithEvents ComboBox37 As ComboBox
    Friend WithEvents Button9 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents ComboBox36 As ComboBox
    Friend WithEvents ComboBox35 As ComboBox
    Friend WithEvents ComboBox34 As ComboBox
    Friend WithEvents ComboBox33 As ComboBox
    Friend WithEvents ComboBox32 As ComboBox
    Friend WithEvents Button2 As Button
    Friend WithEvents ComboBox31 As ComboBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents Label31 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents ComboBox26 As ComboBox
    Friend WithEvents Label27 As Label
    Friend WithEvents ComboBox27 As ComboBox
    Friend WithEvents Label28 As Label
    Friend WithEvents ComboBox28 As ComboBox
    Friend WithEvents Label29 As Label
    Friend WithEvents ComboBox29 As ComboBox
    Friend WithEvents Label30 As Label
    Friend WithEvents ComboBox30 As ComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents ComboBox21 As ComboBox
    Friend WithEvents Label22 As Label
    Friend WithEvents ComboBox22 As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents ComboBox23 As ComboBox
    Friend WithEvents Label24 As Label
    Friend WithEvents ComboBox24 As ComboBox
    Friend WithEvents Label25 As Label
    Friend WithEvents ComboBox25 As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents ComboBox16 As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents ComboBox17 As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents ComboBox18 As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents ComboBox19 As ComboBox
    Friend WithEvents Label20 As Label
    Friend WithEvents ComboBox20 As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents ComboBox11 As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents ComboBox12 As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents ComboBox13 As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents ComboBox14 As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents ComboBox15 As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents ComboBox10 As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ComboBox9 As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ComboBox8 As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents ComboBox7 As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox1 As ComboBox
End Class
