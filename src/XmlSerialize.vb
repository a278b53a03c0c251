' Saves and loads user settings and save data as XML files through XmlSerializer, with one write
' and one read method per type. Each write creates or overwrites the file and serializes the
' object into it. Each read opens an existing file and replaces the caller's ByRef variable with
' the deserialized object.
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' ユーザー設定 出力情報
''' </summary>
Public Class UserSetting
	''' <summary>XMLファイルのバージョン</summary>
	Public VersionInfo As Integer
	''' <summary>BGM音量</summary>
	Public BGMVolume As Integer
	''' <summary>効果音量</summary>
	Public SEVolume As Integer
	''' <summary>ボイス音量</summary>
	Public VoiceVolume As Integer

	''' <summary>
	''' 画面モード(Short値) 0=ウィンドウ表示、1=フルスクリーン
	''' </summary>
	Public ScreenMode As Short

	''' <summary>メッセージスピード</summary>
	Public MsgSpeed As Integer

End Class

Public Class XmlSerialize

	'------------------------------------------------------------------------
	'  シリアライズ/デシリアライズ（UserSetting用）
	'------------------------------------------------------------------------
	''' <summary>
	''' UserSettingオブジェクトの内容をXMLファイルへシリアライズする
	''' </summary>
	Public Shared Sub U_Serialize(ByVal FilePath As String, ByVal us As UserSetting)

		Dim xmlS As XmlSerializer
		xmlS = New XmlSerializer(GetType(UserSetting))

		Dim fs As FileStream
		' FileMode.Create truncates any existing file, so each call leaves only the new document.
		fs = New FileStream(FilePath, FileMode.Create)
		xmlS.Serialize(fs, us)
		fs.Close()
	End Sub

	''' <summary>
	''' XMLファイルに記述された設定内容をUserSettingオブジェクトへデシリアライズする
	''' </summary>
	Public Shared Sub U_DeSerialize(ByVal FilePath As String, ByRef us As UserSetting)

		' ファイルよりデシリアライズ
		Dim xmlS As XmlSerializer
		xmlS = New XmlSerializer(GetType(UserSetting))
		Dim fs As FileStream
		' FileMode.Open throws when the file is missing; this happens before the Try, while no
		' stream is open yet.
		fs = New FileStream(FilePath, FileMode.Open)
		' Finally closes the stream even when malformed XML makes Deserialize throw.
		Try
			' If deserialization throws, the assignment never runs, so the caller's us keeps its
			' previous value.
			us = CType(xmlS.Deserialize(fs), UserSetting)
		Finally
			'後処理
			fs.Close()
		End Try

	End Sub

	'------------------------------------------------------------------------
	'  シリアライズ/デシリアライズ（SaveData用）
	'------------------------------------------------------------------------
	''' <summary>
	''' SaveDataオブジェクトの内容をXMLファイルへシリアライズする
	''' </summary>
	Public Shared Sub S_Serialize(ByVal FilePath As String, ByVal sd As SaveData)

		Dim xmlS As XmlSerializer
		xmlS = New XmlSerializer(GetType(SaveData))

		Dim fs As FileStream
		fs = New FileStream(FilePath, FileMode.Create)
		xmlS.Serialize(fs, sd)
		fs.Close()
	End Sub

	''' <summary>
	''' XMLファイルに記述された内容をSaveDataオブジェクトへデシリアライズする
	''' </summary>
	Public Shared Sub S_DeSerialize(ByVal FilePath As String, ByRef sd As SaveData)

		' ファイルよりデシリアライズ
		Dim xmlS As XmlSerializer
		xmlS = New XmlSerializer(GetType(SaveData))
		Dim fs As FileStream
		fs = New FileStream(FilePath, FileMode.Open)
		Try
			' As with UserSetting, sd is left unchanged when deserialization throws.
			sd = CType(xmlS.Deserialize(fs), SaveData)
		Finally
			'後処理
			fs.Close()
		End Try

	End Sub

End Class
