Imports System.Xml.Linq

''' <summary>The start, the trial check (登録チェック) and Form2's licence check.</summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartShowsForm1AndRecordsTheTrial()
        If Ui.RanInItsOwnProcess(AddressOf FirstStartShowsForm1AndRecordsTheTrial) Then Return
        ' With no settings file this is a first start, and Form1 comes up without any trial
        ' message box to answer.
        Ui.Start()
        Dim main = Ui.WaitForm(Of Form1)()
        Dim langs = 0, targets = 0
        Ui.OnUi(main, Sub()
                          langs = main.cbLang.Items.Count
                          targets = main.cbTargetsOfTranslate.Items.Count
                      End Sub)
        ' Twelve language choices and two translation targets are filled into the boxes at load.
        Assert.Equal(12, langs)
        Assert.Equal(2, targets)

        ' The first start writes today's date as yyyyMMdd into td, and ver, into the settings
        ' file.
        Dim saved = XDocument.Load(Settings.FilePath).Root
        Assert.Equal(Now.ToString("yyyyMMdd"), saved.Element("td").Value)
        Assert.Equal("1_21", saved.Element("ver").Value)
    End Sub

    <Fact>
    Public Sub InsideTheTrialTheDaysLeftAreShownAndTranslationGoesOn()
        If Ui.RanInItsOwnProcess(AddressOf InsideTheTrialTheDaysLeftAreShownAndTranslationGoesOn) Then Return
        ' The file's td is ten days back; the trial message then reports 19 days left, and
        ' answering No goes on to Form1.
        Ui.Start(Ui.TrialStartedDaysAgo(10))
        Assert.Contains("あと 19日", Ui.Answer(DialogResult.No))
        ' Past the trial check, a translation without a chosen language asks for one.
        Ui.Click(Ui.WaitForm(Of Form1)().btn翻訳Silent)
        Assert.StartsWith("翻訳方法を選択してください。", Ui.Answer())
    End Sub

    <Fact>
    Public Sub After31DaysDecliningTheLicenceLeavesTranslationRefused()
        If Ui.RanInItsOwnProcess(AddressOf After31DaysDecliningTheLicenceLeavesTranslationRefused) Then Return
        ' With td 31 days back the message asks about licence registration; answering No leaves
        ' both translate buttons refused below.
        Ui.Start(Ui.TrialStartedDaysAgo(31))
        Assert.Equal("試用期間が過ぎています。ライセンス登録しますか？", Ui.Answer(DialogResult.No))
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.Click(main.btn翻訳Silent)
        Assert.Equal("試用期間が超過しました。", Ui.Answer())
        Ui.Click(main.btn翻訳Voice)
        Assert.Equal("試用期間が超過しました。", Ui.Answer())
    End Sub

    <Fact>
    Public Sub Form2RefusesAMalformedKey()
        If Ui.RanInItsOwnProcess(AddressOf Form2RefusesAMalformedKey) Then Return
        Ui.Start(Ui.TrialStartedDaysAgo(31))
        ' Answering Yes opens the licence window Form2 instead.
        Ui.Answer(DialogResult.Yes)
        Dim licence = Ui.WaitForm(Of Form2)()
        ' A key of this form is rejected, the window closes after the message, lic stays empty and
        ' translation is still refused.
        Ui.OnUi(licence, Sub() licence.TextBox1.Text = "0011-5659")
        Ui.Click(licence.btnOK)
        Assert.Equal("正しいライセンスキーを入力してください。", Ui.Answer())
        Ui.WaitClosed(licence)
        Dim main = Ui.WaitForm(Of Form1)()
        Assert.Equal("", Settings.Instance.lic)
        Ui.Click(main.btn翻訳Silent)
        Assert.Equal("試用期間が超過しました。", Ui.Answer())
    End Sub
End Class
