''' <summary>
''' 見積伝票DBクラス（D01_MIT_HD 見積H / D02_MIT_BD 見積B）
''' 呼出元：VoucherDeleter（C30、見積データ削除の前に作る）。見積入力（D01）と伝票データインポート（C22）が使う
''' 読込・登録・削除は、それらのプログラムがビルドに入るときにここへ加える。
''' </summary>
Public Class CLS_D01_Mit

    Private m_Com01 As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        m_Com01 = PI_Com01
    End Sub

End Class
