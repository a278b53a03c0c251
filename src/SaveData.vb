''' <summary>
''' セーブデータ 出力情報
''' </summary>
Public Class SaveData

End Class
