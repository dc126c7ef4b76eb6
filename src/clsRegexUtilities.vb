Imports System.Text.RegularExpressions
Imports System.Globalization

'PROGRAM NAME: clsRegeXUtilities
'PROGRAM PURPOSE:Utilties for verifying data validity
'Functions:
'               IsValid*  test input data for validity of its' intended use.

Public Class clsRegexUtilities

    ' Check whether a string is a valid email address.
    Private gInvalid As Boolean = False

    'Declare variables
    Private MobileDomain As New List(Of String)
    Private FreeDomain As New List(Of String)

    Function IsValidEmail(ByVal strIn As String, ByVal MobileMail As Boolean, ByVal FreeMail As Boolean) As Boolean
        Try
            gInvalid = False
            If String.IsNullOrEmpty(strIn) Then Return False

            ' Use IdnMapping class to convert Unicode domain names.
            Mobile()
            FreeDom()

            Try
                strIn = Regex.Replace(strIn, "(@)(.+)$", AddressOf Me.DomainMapper, RegexOptions.None, TimeSpan.FromMilliseconds(200))
            Catch e As RegexMatchTimeoutException
                Return False
            Catch ex As Exception
                Throw
            End Try

            ' Return true if strIn is in valid e-mail format.
            If gInvalid Then
                Return False
            Else

                Try

                    If Regex.IsMatch(strIn,
                           "^(?("")(""[^""]+?""@)|(([0-9a-z]((\.(?!\.))|[-!#\$%&'\*\+/=\?\^`\{\}\|~\w])*)(?<=[0-9a-z])@))(?(\[)(\[(\d{1,3}\.){3}\d{1,3}\])|(([0-9a-z][-\w]*[0-9a-z]*\.)+[a-z0-9]{2,17}))$",
                           RegexOptions.IgnoreCase, TimeSpan.FromMilliseconds(250)) Then

                        ' Only the domain counts, a listed one or a subdomain of it, not any text
                        ' that contains it.
                        Dim Domain As String = strIn.Substring(strIn.LastIndexOf("@") + 1)
                        '携帯メール拒否？
                        If MobileMail = False Then
                            For Each m In MobileDomain
                                If Domain = m OrElse Domain.EndsWith("." & m) Then
                                    Return False
                                End If
                            Next
                        End If

                        'フリーメール検査
                        If FreeMail = False Then
                            For Each f In FreeDomain
                                If Domain = f OrElse Domain.EndsWith("." & f) Then
                                    Return False
                                End If
                            Next
                        End If

                        Return True
                    Else
                        Return False
                    End If

                Catch e As RegexMatchTimeoutException
                    Return False
                Catch ex As Exception
                    Throw
                End Try

            End If
        Catch Ex As Exception
            Throw
        End Try

    End Function

    Private Function DomainMapper(ByVal match As Match) As String
        ' IdnMapping class with default property values.
        Dim idn As New IdnMapping()

        Dim domainName As String = match.Groups(2).Value
        Try
            domainName = idn.GetAscii(domainName)
        Catch e As ArgumentException
            gInvalid = True
        Catch ex As Exception
            Throw
        End Try
        Return match.Groups(1).Value + domainName
    End Function

    Private Sub Mobile()

        '携帯メールドメイン追加
        MobileDomain.Add("docomo.ne.jp")        'NTTドコモ
        MobileDomain.Add("mopera.net")          'NTTドコモ5(プロバイダ)
        MobileDomain.Add("mopera.ne.jp")        'NTTドコモ4(プロバイダ)
        MobileDomain.Add("bandai.jp")           'NTTドコモ3(プロバイダ)
        MobileDomain.Add("willcom.com")         'NTT 旧DDIポケット
        MobileDomain.Add("pdx.ne.jp")           'NTT 旧DDIポケット3
        MobileDomain.Add("di.pdx.ne.jp")        'NTT 旧DDIポケット
        MobileDomain.Add("dj.pdx.ne.jp")        'NTT 旧DDIポケット 2
        MobileDomain.Add("dk.pdx.ne.jp")        'NTT 旧DDIポケット 5
        MobileDomain.Add("wm.pdx.ne.jp")        'NTT 旧DDIポケット 4
        MobileDomain.Add("softbank.ne.jp")      'ソフトバンク3
        MobileDomain.Add("d.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("h.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("t.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("c.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("r.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("k.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("n.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("s.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("q.vodafone.ne.jp")    'ソフトバンク
        MobileDomain.Add("i.softbank.jp")       'ソフトバンク4
        MobileDomain.Add("disney.ne.jp")        'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-c.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-d.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-h.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-t.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-k.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-r.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-s.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-n.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("jp-q.ne.jp")          'ソフトバンク4（プロバイダ）
        MobileDomain.Add("a2.ezweb.ne.jp")      'au
        MobileDomain.Add("a3.ezweb.ne.jp")      'au
        MobileDomain.Add("a4.ezweb.ne.jp")      'au
        MobileDomain.Add("b2.ezweb.ne.jp")      'au
        MobileDomain.Add("c1.ezweb.ne.jp")      'au
        MobileDomain.Add("c2.ezweb.ne.jp")      'au
        MobileDomain.Add("c3.ezweb.ne.jp")      'au
        MobileDomain.Add("c4.ezweb.ne.jp")      'au
        MobileDomain.Add("c5.ezweb.ne.jp")      'au
        MobileDomain.Add("c6.ezweb.ne.jp")      'au
        MobileDomain.Add("c7.ezweb.ne.jp")      'au
        MobileDomain.Add("c8.ezweb.ne.jp")      'au
        MobileDomain.Add("c9.ezweb.ne.jp")      'au
        MobileDomain.Add("e2.ezweb.ne.jp")      'au
        MobileDomain.Add("e3.ezweb.ne.jp")      'au
        MobileDomain.Add("e4.ezweb.ne.jp")      'au
        MobileDomain.Add("e5.ezweb.ne.jp")      'au
        MobileDomain.Add("e6.ezweb.ne.jp")      'au
        MobileDomain.Add("e7.ezweb.ne.jp")      'au
        MobileDomain.Add("e8.ezweb.ne.jp")      'au
        MobileDomain.Add("e9.ezweb.ne.jp")      'au
        MobileDomain.Add("h2.ezweb.ne.jp")      'au
        MobileDomain.Add("h3.ezweb.ne.jp")      'au
        MobileDomain.Add("h4.ezweb.ne.jp")      'au
        MobileDomain.Add("t1.ezweb.ne.jp")      'au
        MobileDomain.Add("t2.ezweb.ne.jp")      'au
        MobileDomain.Add("t3.ezweb.ne.jp")      'au
        MobileDomain.Add("t4.ezweb.ne.jp")      'au
        MobileDomain.Add("t5.ezweb.ne.jp")      'au
        MobileDomain.Add("t6.ezweb.ne.jp")      'au
        MobileDomain.Add("t7.ezweb.ne.jp")      'au
        MobileDomain.Add("t8.ezweb.ne.jp")      'au
        MobileDomain.Add("t9.ezweb.ne.jp")      'au
        MobileDomain.Add("biz.ezweb.ne.jp")     'au
        MobileDomain.Add("eza.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezb.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezc.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezd.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("eze.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezf.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezg.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezh.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezi.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("ezj.ido.ne.jp")       'au(旧ｳｨﾝﾄﾞｳｫｰﾙﾄﾞ)
        MobileDomain.Add("sky.tkk.ne.jp")       'FREENET
        MobileDomain.Add("sky.tkc.ne.jp")       'FREENET
        MobileDomain.Add("sky.tu-ka.ne.jp")     '東京ウェイブ
        MobileDomain.Add("em.nttpnet.ne.jp")    'NTTぷらら
        MobileDomain.Add("phone.ne.jp")         'イーモバイル
        MobileDomain.Add("mozio.ne.jp")         'Mozio

    End Sub

    Private Sub FreeDom()

        'Public Ok
        FreeDomain.Add("msn.com")                   'マイクロソフト
        FreeDomain.Add("gmail.com")                 'google
        FreeDomain.Add("hotmail.co.jp")             'マイクロソフト
        FreeDomain.Add("hotmail.com")               'マイクロソフト
        FreeDomain.Add("yahoo.co.jp")               'Yahoo Japan
        FreeDomain.Add("mail.goo.ne.jp")            '@nifty(新)
        FreeDomain.Add("freemail.ne.jp")            '@nifty(旧)
        FreeDomain.Add("tokyo24.com")               '24mail.com
        FreeDomain.Add("excite.co.jp")              'Exciteメール
        FreeDomain.Add("infoseek.co.jp")            'infoseek.jp
        FreeDomain.Add("infoseek.jp")               'infoseek.jp
        FreeDomain.Add("comeon.to")                 '群馬大学
        FreeDomain.Add("comeon.cx")                 'comeon.to
        FreeDomain.Add("cuib.or.jp")                'CU-Mail
        FreeDomain.Add("ziplip.co.jp")              'Ziplip
        FreeDomain.Add("zdnetmail.ne.jp")           'zdnetmail
        FreeDomain.Add("supermail.com")             'The Supermail
        FreeDomain.Add("lycos.ne.jp")               'mylycos.net
        FreeDomain.Add("lycos.com")                 'Lycos.com
        FreeDomain.Add("clubaa.com")                'WEBACES
        FreeDomain.Add("prontomail.ne.jp")          'JCNフリーメール
        FreeDomain.Add("itpmail.itp.ne.jp")         'デジタルメール便
        FreeDomain.Add("bizoffi.com")               'BizOffice
        FreeDomain.Add("xaque.com")                 'Xaque
        FreeDomain.Add("safe-mail.ne.jp")           'セーフメール
        FreeDomain.Add("100100.co.jp")              '100100.co.jp
        FreeDomain.Add("mailkun.com")               'マイメール
        FreeDomain.Add("curio-city.com")            'curio-city.com
        FreeDomain.Add("teamgear.net")              'teamgear.net
        FreeDomain.Add("24h.co.jp")                 '24h.co.jp
        FreeDomain.Add("gariya.net")                'gariya.net
        FreeDomain.Add("pub.ne.jp")                 'Free Pub
        FreeDomain.Add("jmail.co.jp")               'ジェイメール
        FreeDomain.Add("kigaru.zzn.com")            'FREE Kigaru
        FreeDomain.Add("goomail.com")               'GooMail

        'Unuse
        FreeDomain.Add("iloveyou-jp.com")           'I LOVE YOU
        FreeDomain.Add("wbs-club.ne.jp")            'WBSメン＆ウェメール
        FreeDomain.Add("otegami.com")               'Wish/Dear Wish
        FreeDomain.Add("piyomail.com")              'ぴよログメール
        FreeDomain.Add("iat.ne.jp")                 'インターネット・アドレス・タウン
        FreeDomain.Add("aol.com")                   'AOL
        FreeDomain.Add("tok2.com")                  'Tok2
        FreeDomain.Add("kobe-city.com")             'GO Kobe City
        FreeDomain.Add("xmail.to")                  'XMail
        FreeDomain.Add("club.wonder.ne.jp")         'ワンダーメール
        FreeDomain.Add("pub.to")                    '　酒場.to
        FreeDomain.Add("csc.ne.jp")                 'こまんた
        FreeDomain.Add("club.ne.jp")                'プラチナメール
        FreeDomain.Add("mcn.ne.jp")                 'MCN
        FreeDomain.Add("postpet.co.jp")             'ぽすぺメール
        FreeDomain.Add("manbow.com")                'manbow/ExMAIL
        FreeDomain.Add("ijk.com")                   'ガミガミメール
        FreeDomain.Add("drive.co.jp")               'DRIVE
        FreeDomain.Add("yagi.net")                  'YAGI.NET
        FreeDomain.Add("pospe.jp.prg")              'jp.prg
        FreeDomain.Add("estyle.ne.jp")              'EstyleMail
        FreeDomain.Add("eastmail.com")              'イーストメール
        FreeDomain.Add("shagami.com")               'shagami.com
        FreeDomain.Add("voo.to")                    'おを.to
        FreeDomain.Add("julex.to")                  'おとめ.to
        FreeDomain.Add("yi-web.com")                'yiweb
        FreeDomain.Add("mailfriend.net")            'Free Mail Friend
        FreeDomain.Add("koei.nu")                   'KOEI.NU
        FreeDomain.Add("goo.jp")                    '@goo
        FreeDomain.Add("kobej.zzn.com")             'Free nifty mail
        FreeDomain.Add("pc_run.zzn.com")            'Pc Run
        FreeDomain.Add("fact-mail.com")             'FACT-mail!
        FreeDomain.Add("walkerplus.com")            'ウォーカー プラス.com
        FreeDomain.Add("keyakiclub.net")            'Keyaki Club
        FreeDomain.Add("yesyes.jp")                 'Yes Yes
        FreeDomain.Add("fubako.com")                'Fubako
        FreeDomain.Add("smoug.net")                 'Smoug
        FreeDomain.Add("meritmail.net")             'meritmail
        FreeDomain.Add("vjp.jp")                    'Vjp.jp
        FreeDomain.Add("melmel.tv")                 'MelMel
        FreeDomain.Add("ultrapostman.com")          'ultra-postman
        FreeDomain.Add("uymail.com")                'UyMail
        FreeDomain.Add("sailormoon.com")            'SaiLor MooN.coM
        FreeDomain.Add("astroboymail.com")          'AstroboyMail
        FreeDomain.Add("doramail.com")              'DoraMail
        FreeDomain.Add("dbzmail.com")               'DBZmail.com
        FreeDomain.Add("aamail.jp")                 'AaMail
        FreeDomain.Add("lunashine.net")             'lunashine
        FreeDomain.Add("gooo.jp")                   'Gooo.jp
        FreeDomain.Add("1kw.jp")                    '1kw.jp
        FreeDomain.Add("hsjp.net")                  'hsjp.net
        FreeDomain.Add("glaystyle.net")             'GLAYstyle.net
        FreeDomain.Add("saku2.com")                 'saku2.com
        FreeDomain.Add("kyouin.com")                'KYOUIN
        FreeDomain.Add("Netidol.jp")                'netidol.jp
        '以下確認中
        FreeDomain.Add("csc.jp")                    'csc.jp
        FreeDomain.Add("kanagawa.to")               'おかわりメール
        FreeDomain.Add("mukae.com")                 'MUKAE

        'Other
        FreeDomain.Add("anet.ne.jp")                '無料アカウント

    End Sub

End Class
