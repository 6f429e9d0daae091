''' <summary>
''' Checks a licence key against a licence ID and builds new IDs, both made of three encoded parts:
''' a two-character software code, a one-character type code and a ten-character timestamp. Each
''' part has From/To converters that take one of two 36-character alphabets, so the same value
''' encodes differently in an ID and in a key. KeyCheck splits the ID and the key at fixed offsets,
''' decodes each part with its own alphabet, and accepts only when all three decoded values match,
''' or when the key equals the pass constant. The converters turn exceptions into an empty string.
''' </summary>
Module ModuleKey

#Region "数値の定義"

    '数値の定義()
    Public Const PUBLIC_KEY As String = "Password2008"

    ''' <summary>
    ''' Numeric string encoded by ConvertFromSoftware as two base-36 digits, so it must stay below
    ''' 1296; for 49 that gives alphabet indexes 49\36=1 and 49 Mod 36=13.
    ''' </summary>
    Public Const SOFTWARE_ID As String = "49"

    '変換用キーの定義
    Public Const PUBLICKEY_TOID As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
    ''' <summary>
    ''' Same 36 characters as the ID alphabet in a different order, so every ID character has
    ''' exactly one key counterpart at the same index.
    ''' </summary>
    Public Const PUBLICKEY_TOKEY As String = "UDFEI4KOPQ56WGJ3HXV10RN27BCY8STLM9AZ"

#End Region


    ''' <summary>
    ''' Reads the stored ID and key with two separate queries and checks them with the two-argument
    ''' overload.
    ''' </summary>
    Public Function KeyCheck() As Boolean

        Dim strID As String = GetValuefromSQL("SELECT ライセンスID FROM 大会マスタ").ToString
        Dim strLicenceKey As String = GetValuefromSQL("SELECT ライセンスキー FROM 大会マスタ").ToString

        Return KeyCheck(strID, strLicenceKey)

    End Function

    ''' <summary>
    ''' A key is compared with an ID by value, not by text: each part is decoded, and the key must
    ''' carry the same software, type and second-exact date as the ID.
    ''' </summary>
    Public Function KeyCheck(ByVal strID As String, ByVal strLicenceKey As String) As Boolean

        '取得するIDの内訳
        'ソフト     2バイト
        'パターン   1バイト
        'ソフト作成日時     残り

        Dim strSoft As String = strID.Substring(0, 2)
        ' The ID must have at least three characters; Substring throws on shorter IDs, and this
        ' method has no Try.
        Dim ptn As String = strID.Substring(2, 1)

        Dim ptDate As String = strID.Substring(3)

        Dim KeySoft As String = ""
        ' A key too short for a part leaves that part empty; the decoders return an empty string
        ' for it, which cannot equal a decoded ID part.
        If strLicenceKey <> "" And strLicenceKey.Length >= 2 Then
            KeySoft = strLicenceKey.Substring(0, 2)
        End If

        Dim KeyPtn As String = ""
        If strLicenceKey <> "" And strLicenceKey.Length >= 3 Then
            KeyPtn = strLicenceKey.Substring(2, 1)
        End If

        Dim KeyDate As String = ""
        If strLicenceKey <> "" And strLicenceKey.Length >= 4 Then
            KeyDate = strLicenceKey.Substring(3)
        End If

        '●ライセンスキーの妥当性チェック
        If strLicenceKey = PUBLIC_KEY Then

            '通行証キーの場合('Password2008')

        Else
            'ソフトIDが違う場合には使用できない
            If strSoft <> ConvertSoftwaretoID(SOFTWARE_ID) Then
                ' The ID must hold this product's own code in the ID alphabet.
                Return False
            End If

            If ConvertIDtoSoftware(strSoft) <> ConvertKeytoSoftware(KeySoft) _
            Or ConvertIDtoType(ptn) <> ConvertKeytoType(KeyPtn) _
            Or ConvertIDtoDate(ptDate) <> ConvertKeytoDate(KeyDate) Then
                Return False
            End If

        End If

        Return True

    End Function


    Function GetID(ByVal strType As String) As String

        ' Now.ToString is parsed back by CDate in ConvertFromDate, so both use the current
        ' culture, and the stamp keeps whole seconds.
        Dim ptDate As String = Now.ToString

        ' Gives 2 + 1 + 10 = 13 characters, the layout that KeyCheck splits at offsets 2 and 3.
        Return ConvertSoftwaretoID(SOFTWARE_ID) & ConvertTypetoID(strType) & ConvertDatetoID(ptDate)
    End Function

#Region "製品日付関連"
    Public Function ConvertDatetoID(ByVal strDate As String) As String
        Return ConvertFromDate(strDate, PUBLICKEY_TOID)
    End Function

    Public Function ConvertDatetoKey(ByVal strDate As String) As String
        Return ConvertFromDate(strDate, PUBLICKEY_TOKEY)
    End Function

    Private Function ConvertFromDate(ByVal strDate As String, ByVal PublicKey As String) As String

        Try
            '時刻文字列

            Dim ptDate As Date = CDate(strDate)
            ' Normalises to 14 digits: year 0-3, month 4-5, day 6-7, hour 8-9, minute 10-11,
            ' second 12-13.
            strDate = Format(ptDate.Year, "0000") & Format(ptDate.Month, "00") & Format(ptDate.Day, "00") & Format(ptDate.Hour, "00") & Format(ptDate.Minute, "00") & Format(ptDate.Second, "00")

            Dim strResult As String = ""

            ' Each two-digit index pairs a small leading digit with another digit (for example,
            ' hour-tens 1 and year digit 0 give index 10), so in a valid date every index stays
            ' below 36.
            strResult &= PublicKey(CInt(strDate(8) & strDate(1)))
            strResult &= PublicKey(CInt(strDate(0) & strDate(11)))
            strResult &= PublicKey(CInt(CStr(strDate(5))))
            ' Units of seconds are copied as a plain digit; tens of seconds are stored as 9 minus
            ' the digit at position 112.
            strResult &= strDate(13)
            strResult &= PublicKey(CInt(CStr(strDate(2))))
            strResult &= PublicKey(CInt(strDate(4) & strDate(7)))
            strResult &= PublicKey(CInt(strDate(6) & strDate(10)))
            strResult &= PublicKey(CInt(CStr(strDate(3))))
            strResult &= (9 - CInt(CStr(strDate(12))))
            strResult &= PublicKey(CInt(CStr(strDate(9))))

            Return strResult

        Catch ex As Exception
            Return ""
        End Try

    End Function

    '日付を取得するメソッド（PUBLIC)
    Public Function ConvertIDtoDate(ByVal strID As String) As String
        ' Returns "yyyy/MM/dd HH:mm:ss", or an empty string if the text is not a valid date.
        Return ConvertToDate(strID, PUBLICKEY_TOID)
    End Function

    Public Function ConvertKeytoDate(ByVal strKey As String) As String
        Return ConvertToDate(strKey, PUBLICKEY_TOKEY)
    End Function

    Private Function ConvertToDate(ByVal buf As String, ByVal PublicKey As String) As String

        Try

            '時刻文字列
            If buf = "" Then
                Return ""
            End If

            Dim work As String = ""

            ' Undoes ConvertFromDate. A two-digit index is split back into its digits with Format
            ' "00", so buf(1) gives the first year digit here and the units of minutes in the
            ' minute part.
            work &= Format(PublicKey.IndexOf(buf(1)), "00")(0)
            work &= Format(PublicKey.IndexOf(buf(0)), "00")(1)
            work &= PublicKey.IndexOf(buf(4))
            work &= PublicKey.IndexOf(buf(7)) & "/"
            work &= Format(PublicKey.IndexOf(buf(5)), "00")(0)
            work &= PublicKey.IndexOf(buf(2)) & "/"
            work &= Format(PublicKey.IndexOf(buf(6)), "00")(0)
            work &= Format(PublicKey.IndexOf(buf(5)), "00")(1) & " "
            work &= Format(PublicKey.IndexOf(buf(0)), "00")(0)
            work &= PublicKey.IndexOf(buf(9)) & ":"
            work &= Format(PublicKey.IndexOf(buf(6)), "00")(1)
            work &= Format(PublicKey.IndexOf(buf(1)), "00")(1) & ":"
            work &= (9 - CInt(CStr(buf(8))))
            work &= buf(3)

            ' Rejects impossible values such as month 19; a buf shorter than 10 characters fails
            ' earlier through the Catch.
            If IsDate(work) Then
                Return work
            Else
                Return ""
            End If


        Catch ex As Exception
            Return ""
        End Try

    End Function
#End Region

#Region "製品ソフトコード関連"
    Public Function ConvertSoftwaretoID(ByVal strID As String) As String
        Return ConvertFromSoftware(strID, PUBLICKEY_TOID)
    End Function

    Public Function ConvertSoftwaretoKey(ByVal stID As String) As String
        Return ConvertFromSoftware(stID, PUBLICKEY_TOKEY)
    End Function

    Private Function ConvertFromSoftware(ByVal strID As String, ByVal PublicKey As String) As String

        Try
            Dim strResult As String = ""
            ' Writes the number as two base-36 digits, using the alphabet's characters as the
            ' digits; a value of 1296 or more throws, and the Catch returns an empty string.
            strResult &= PublicKey(CInt(strID) \ PublicKey.Length)
            strResult &= PublicKey(CInt(strID) Mod PublicKey.Length)

            Return strResult
        Catch ex As Exception
            Return ""
        End Try

    End Function

    '製品ソフトコードを取得するメソッド（PUBLIC)
    Public Function ConvertIDtoSoftware(ByVal strID As String) As String
        Return ConvertToSoftware(strID, PUBLICKEY_TOID)
    End Function

    '製品ソフトコードを取得するメソッド（PUBLIC)
    Public Function ConvertKeytoSoftware(ByVal strKey As String) As String
        Return ConvertToSoftware(strKey, PUBLICKEY_TOKEY)
    End Function

    Private Function ConvertToSoftware(ByVal buf As String, ByVal PublicKey As String) As String

        Try
            If buf = "" Then
                Return ""
            End If

            Dim work As String = ""

            ' Reverses the base-36 encoding: first index × 36 + second index, for example 1×36+13
            ' = 49.
            work = (PublicKey.IndexOf(buf(0)) * PublicKey.Length + PublicKey.IndexOf(buf(1))).ToString
            Return work

        Catch ex As Exception
            Return ""
        End Try

    End Function
#End Region

#Region "タイプコード関連"
    Public Function ConvertTypetoID(ByVal strType As String) As String
        Return ConvertFromType(strType, PUBLICKEY_TOID)
    End Function

    Public Function ConvertTypetoKey(ByVal strType As String) As String
        Return ConvertFromType(strType, PUBLICKEY_TOKEY)
    End Function

    Private Function ConvertFromType(ByVal strType As String, ByVal PublicKey As String) As String

        If strType = "" Then
            Return ""
        End If

        Try

            Dim strResult As String = ""
            ' The type's index is always looked up in the ID alphabet; the result is the character
            ' at that index in the chosen alphabet, so the ID form of a single alphabet character
            ' is that same character.
            strResult &= PublicKey(PUBLICKEY_TOID.IndexOf(strType))

            Return strResult
        Catch ex As Exception
            Return ""
        End Try

    End Function

    'タイプコードを取得するメソッド（PUBLIC)
    Public Function ConvertIDtoType(ByVal strID As String) As String
        Return ConvertToType(strID, PUBLICKEY_TOID)
    End Function

    Public Function ConvertKeytoType(ByVal strKey As String) As String
        Return ConvertToType(strKey, PUBLICKEY_TOKEY)
    End Function

    Private Function ConvertToType(ByVal buf As String, ByVal PublicKey As String) As String

        Try
            If buf = "" Then
                Return ""
            End If

            ' Reverse lookup that always returns the ID-alphabet character, so an ID type and a
            ' key type decode to the same value when they are counterparts.
            Return PUBLICKEY_TOID(PublicKey.IndexOf(buf))

        Catch ex As Exception
            Return ""
        End Try

    End Function
#End Region

    ''' <summary>
    ''' True only when the licence dialog closes with OK.
    ''' </summary>
    Public Function CheckCharge() As Boolean
        Dim dlg As New dlgLicenseKey
        Return (dlg.ShowDialog = Windows.Forms.DialogResult.OK)
    End Function

End Module
