Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Form Boyutu ve Konumu Ayarlanıyir
        FormBorderStyle = FormBorderStyle.FixedToolWindow ' Boyutlandirma engellendi
        ' The centring uses integer division: a 1920-pixel screen and a 200-pixel form give Left =
        ' 860.
        Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2 ' Form Ortalanir
        Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2
        ' Dile göre Argümentleri Listele
        LanguageList.GridLines = False ' Grid Lines Format Kaldirildi
        ' With scrolling off, any language that doesn't fit in the list height cannot be reached.
        LanguageList.Scrollable = False ' Scrollable Özelligi Engellendi
        LanguageList.Alignment = ListViewAlignment.Top ' Sadece Tek Sira Duzeni Saglanir
        ' This replaces the designer's font and colours.
        LanguageList.Font = New System.Drawing.Font(New Drawing.FontFamily("Arial"), 18, FontStyle.Regular) ' Font Ayarlandi
        LanguageList.BackColor = Drawing.Color.LightBlue ' Arkaplan Renk Ayarlandi
        LanguageList.ForeColor = Drawing.Color.Coral ' Ön Plan Renk Ayarlandi
        LanguageList.Columns.Add("LANGUAGE", 150) ' Kolon Konumu ve Uzunluk Bilgileri Eklendi
        LanguageList.Items.Add("English")
        LanguageList.Items.Add("Türkçe")
        LanguageList.Items.Add("Русский")
        LanguageList.Items.Add("عربي")
    End Sub

    ''' <summary>
    ''' End stops the process at once, skipping FormClosing and the application's Shutdown event, so
    ''' the settings auto-save does not run.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        End ' İptal: uygulamayi sonlandirir
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close() ' Tamam: Form1 kapatir
    End Sub
End Class
