''' <summary>
''' XmlSerializeの使用例 第1引数のフォルダへ保存し、読み込んで表示する
''' </summary>
Module Program

	Sub Main(ByVal args As String())

		' ユーザー設定の保存と読込
		Dim usPath As String = Path.Combine(args(0), "UserSetting.xml")
		XmlSerialize.U_Serialize(usPath, New UserSetting With {.VersionInfo = 1, .BGMVolume = 80, .SEVolume = 70, .VoiceVolume = 60, .ScreenMode = 1, .MsgSpeed = 3})
		Dim us As UserSetting = Nothing
		XmlSerialize.U_DeSerialize(usPath, us)
		' Fields are found by reflection, so a field added to UserSetting is printed without
		' changing this loop; a field holding Nothing would make ToString throw.
		For Each f In GetType(UserSetting).GetFields()
			Console.WriteLine(f.Name & " = " & f.GetValue(us).ToString())
		Next

		' セーブデータの保存と読込
		Dim sdPath As String = Path.Combine(args(0), "SaveData.xml")
		XmlSerialize.S_Serialize(sdPath, New SaveData)
		Dim sd As SaveData = Nothing
		XmlSerialize.S_DeSerialize(sdPath, sd)
		' SaveData has no members to show, so only the file path is printed.
		Console.WriteLine("SaveData: " & sdPath)

		' ファイルがない場合は呼び出し側で例外を受ける
		Try
			XmlSerialize.U_DeSerialize(Path.Combine(args(0), "NotThere.xml"), us)
		Catch ex As FileNotFoundException
			Console.WriteLine(ex.Message)
		End Try

	End Sub

End Module
