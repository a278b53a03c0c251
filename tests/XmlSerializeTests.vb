''' <summary>
''' XmlSerializeのテスト（一時フォルダへ保存・読込する）
''' </summary>
Public Class XmlSerializeTests
	Implements IDisposable

	''' <summary>
	''' xUnit makes a new instance for each test, so every test gets its own empty temporary folder,
	''' and Dispose removes it with everything inside.
	''' </summary>
	Private ReadOnly Folder As String = Directory.CreateTempSubdirectory().FullName

	Public Sub Dispose() Implements IDisposable.Dispose
		Directory.Delete(Folder, True)
	End Sub

	''' <summary>ユーザー設定の保存と読込（全項目）</summary>
	<Fact>
	Public Sub UserSettingRoundTrips()
		Dim FilePath As String = Path.Combine(Folder, "UserSetting.xml")
		XmlSerialize.U_Serialize(FilePath, New UserSetting With {.VersionInfo = 1, .BGMVolume = 80, .SEVolume = 70, .VoiceVolume = 60, .ScreenMode = 1, .MsgSpeed = 3})
		Dim us As UserSetting = Nothing
		XmlSerialize.U_DeSerialize(FilePath, us)
		' Comparing two arrays checks all six values in order, so a mix-up between fields fails as
		' well.
		Assert.Equal({1, 80, 70, 60, 1, 3}, {us.VersionInfo, us.BGMVolume, us.SEVolume, us.VoiceVolume, us.ScreenMode, us.MsgSpeed})
	End Sub

	''' <summary>セーブデータの保存と読込</summary>
	<Fact>
	Public Sub SaveDataRoundTrips()
		Dim FilePath As String = Path.Combine(Folder, "SaveData.xml")
		XmlSerialize.S_Serialize(FilePath, New SaveData)
		Dim sd As SaveData = Nothing
		XmlSerialize.S_DeSerialize(FilePath, sd)
		Assert.NotNull(sd)
	End Sub

	''' <summary>長い既存ファイルへの上書き保存でも読み込める</summary>
	<Fact>
	Public Sub SavingOverLongerFileStillLoads()
		Dim FilePath As String = Path.Combine(Folder, "UserSetting.xml")
		' 10000 characters is longer than the saved settings, so the load below only succeeds if
		' saving replaces the whole file instead of leaving old bytes after the new content.
		File.WriteAllText(FilePath, New String("x"c, 10000))
		XmlSerialize.U_Serialize(FilePath, New UserSetting With {.MsgSpeed = 5})
		Dim us As UserSetting = Nothing
		XmlSerialize.U_DeSerialize(FilePath, us)
		Assert.Equal(5, us.MsgSpeed)
	End Sub

	''' <summary>読込の失敗：ファイルなし、別の種類のファイル（失敗後もファイルは閉じられる）</summary>
	<Fact>
	Public Sub LoadingFails()
		Dim us As UserSetting = Nothing
		Assert.Throws(Of FileNotFoundException)(Sub() XmlSerialize.U_DeSerialize(Path.Combine(Folder, "NotThere.xml"), us))
		Dim FilePath As String = Path.Combine(Folder, "UserSetting.xml")
		XmlSerialize.U_Serialize(FilePath, New UserSetting)
		Dim sd As SaveData = Nothing
		' A UserSetting file read as SaveData must fail with InvalidOperationException instead of
		' returning an object.
		Assert.Throws(Of InvalidOperationException)(Sub() XmlSerialize.S_DeSerialize(FilePath, sd))
		' 読込に失敗してもファイルは閉じられる（他から排他で開ける）
		File.Open(FilePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
		' The same path is overwritten with a SaveData to check the reverse mismatch, and again
		' that the file is left closed.
		XmlSerialize.S_Serialize(FilePath, New SaveData)
		Assert.Throws(Of InvalidOperationException)(Sub() XmlSerialize.U_DeSerialize(FilePath, us))
		File.Open(FilePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
	End Sub

End Class
