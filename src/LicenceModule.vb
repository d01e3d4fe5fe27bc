''' <summary>
''' ライセンスキーの確認。この版には有効なキーがないため、どのキーも受け付けない。
''' </summary>
Module LicenceModule
    ''' <summary>
    ''' 指定した種類のライセンスキーが有効であればTrueを返す
    ''' </summary>
    ''' <param name="strKind">ライセンスの種類</param>
    ''' <param name="strKey">確認するキー（省略時は登録済みのキー）</param>
    Public Function KeyCheck(ByVal strKind As String, Optional ByVal strKey As String = "") As Boolean
        '登録済みのキーも、キーを検証する手段もないため、常に無効とする
        Return False
    End Function
End Module
