Option Strict Off
Option Explicit On

''' <summary>
''' 共通定義：データベース共通クラス(Com01)の戻り値と設定
''' </summary>
Public Module Com01Def

    ''' <summary>Com01の処理結果</summary>
    Public Enum Com01Err As Integer
        ''' <summary>正常終了</summary>
        Ok = 0
        ''' <summary>該当データなし</summary>
        Inv = 15
        ''' <summary>異常終了</summary>
        Err = -1
        ''' <summary>ロックエラー(他端末で使用中、タイムアウト)</summary>
        LockErr = -2
        ''' <summary>自分のレコードが無い(マスタクラスの FncLockMyRec: 新規のコード)</summary>
        NoMyRec = -150
        ''' <summary>主キー重複エラー</summary>
        PrKeyErr = -3
    End Enum

    ''' <summary>データベースサーバの種別</summary>
    Public Enum genmDBServerFl As Integer
        ''' <summary>社内LANのSQL Server</summary>
        Lan = 0
        ''' <summary>SQL Azure</summary>
        Cloud = 1
        ''' <summary>SQL Azure(Self)</summary>
        Self = 2
    End Enum

    ''' <summary>共通関数の戻り値</summary>
    Public Enum RtnCode As Integer
        ''' <summary>
        ''' RtnCode reuses the Com01Err numbers, so a Com01 result can be compared with a RtnCode
        ''' value or returned as one unchanged.
        ''' </summary>
        RTN_OK = Com01Err.Ok
        RTN_INV = Com01Err.Inv
        RTN_ERR = Com01Err.Err
    End Enum

    ''' <summary>Com05(INIファイル)の戻り値</summary>
    Public Enum Com05RTN As Integer
        ''' <summary>
        ''' Com05RTN keeps its own pair of values, though Suc and Err match Ok and Err numerically.
        ''' </summary>
        Suc = 0
        Err = -1
    End Enum

    '関数の戻り値
    Public Const C_OK As Integer = 0
    Public Const C_ERR As Integer = -1
    ''' <summary>
    ''' Some of these values coincide with Com01Err members: C_ERR_NODATA equals Inv (15) and
    ''' C_ERR_LOGIC equals LockErr (-2), so a bare number does not by itself tell which set produced
    ''' it.
    ''' </summary>
    Public Const C_ERR_LOGIC As Integer = -2
    Public Const C_ERR_NODATA As Integer = 15
    Public Const C_ERR_UPDATED As Integer = -9
    Public Const ERR_NORMAL As Integer = 0
    Public Const FUNCTION_NORMAL_CODE As Integer = 0
    Public Const FUNCTION_UNDEF_ERR_CODE As Integer = -255

    ''' <summary>SQL実行のタイムアウト(秒)</summary>
    Public C_sqlTimeout As Integer = 30

End Module
