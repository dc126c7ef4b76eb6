''' <summary>
''' Provides comparison functions for sorting thumbnail records, folder paths, quick-search results,
''' compare results and compare-cache records. Each takes two items and returns -1, 0 or 1, matching
''' Comparison(Of T) as used by List.Sort. The thumbnail comparers read fMain.cThbnail.SortOrder on
''' every call: 0 sorts ascending and any other value reverses the result. Every thumbnail comparer
''' except SortFileName breaks ties on its main key by FileName, in the same direction. The first
''' parameter is named right, so a negative result puts the right argument first.
''' </summary>
Public Class ClassSort
    ''' <summary>
    ''' SortFolderPath round-trips both strings through these two encodings before comparing.
    ''' </summary>
    Private utf As Text.Encoding = Text.Encoding.UTF8
    Private sjis As Text.Encoding = Text.Encoding.GetEncoding(932)
    Private fMain As FrmMain

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    Sub New(ByVal f As FrmMain)
        fromRefarence = f
    End Sub

    ''' <summary>
    ''' Builds each key by encoding the string as UTF-8, converting the bytes to code page 932,
    ''' decoding them back and upper-casing, so abc and ABC give equal keys. The keys are compared
    ''' with VB string operators, which follow the project's Option Compare setting.
    ''' </summary>
    Public Function SortFolderPath(ByVal right As String, ByVal left As String) As Integer
        '実ファイルのソート
        Dim rightUtf8 = Text.Encoding.UTF8.GetBytes(right)
        Dim leftUtf8 = Text.Encoding.UTF8.GetBytes(left)
        Dim rightSjis = Text.Encoding.Convert(utf, sjis, rightUtf8)
        Dim leftSjis = Text.Encoding.Convert(utf, sjis, leftUtf8)
        Dim rightKey = sjis.GetString(rightSjis).ToUpper
        Dim leftKey = sjis.GetString(leftSjis).ToUpper
        If rightKey < leftKey Then
            Return -1
        ElseIf rightKey > leftKey Then
            Return 1
        ElseIf rightKey = leftKey Then
            Return 0
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Compares FileName only, with no tie-breaker, so equal names return 0. SortOrder 0 tests
    ''' right against left for ascending order; any other value swaps the operands for descending
    ''' order.
    ''' </summary>
    Public Function SortFileName(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        'ファイル名のソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.FileName > left.FileName Then
                Return 1
            ElseIf right.FileName = left.FileName Then
                Return 0
            ElseIf right.FileName < left.FileName Then
                Return -1
            End If
            Return 0
        Else
            ' Swapped operands: with a.jpg as right and b.jpg as left, this returns 1, so b.jpg
            ' sorts first.
            If left.FileName > right.FileName Then
                Return 1
            ElseIf left.FileName = right.FileName Then
                Return 0
            ElseIf left.FileName < right.FileName Then
                Return -1
            End If
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Example with SortOrder 0: heights 600 and 800 give -1, so 600 comes first; two heights of
    ''' 600 named b.jpg and a.jpg give 1, so a.jpg comes first. With any other SortOrder both signs
    ''' flip, putting 800 first and b.jpg before a.jpg.
    ''' </summary>
    Public Function SortImageHeight(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        'イメージの高さでソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.Height > left.Height Then
                Return 1
            ElseIf right.Height < left.Height Then
                Return -1
            Else
                If right.FileName > left.FileName Then
                    Return 1
                ElseIf right.FileName < left.FileName Then
                    Return -1
                End If
            End If
            Return 0
        Else
            ' The descending branch mirrors the ascending one with every sign reversed, including
            ' the FileName tie-break.
            If right.Height > left.Height Then
                Return -1
            ElseIf right.Height < left.Height Then
                Return 1
            Else
                If right.FileName > left.FileName Then
                    Return -1
                ElseIf right.FileName < left.FileName Then
                    Return 1
                End If
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same pattern as SortImageHeight with Width as the main key; it returns 0 only when both
    ''' width and name match.
    ''' </summary>
    Public Function SortImageWidth(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        'イメージの幅でソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.Width > left.Width Then
                Return 1
            ElseIf right.Width < left.Width Then
                Return -1
            Else
                If right.FileName > left.FileName Then
                    Return 1
                ElseIf right.FileName < left.FileName Then
                    Return -1
                End If
            End If
            Return 0
        Else
            If right.Width > left.Width Then
                Return -1
            ElseIf right.Width < left.Width Then
                Return 1
            Else
                If right.FileName > left.FileName Then
                    Return -1
                ElseIf right.FileName < left.FileName Then
                    Return 1
                End If
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Example with SortOrder 0: sizes 1024 and 2048 return -1, so the smaller file comes first; in
    ''' descending order the larger comes first.
    ''' </summary>
    Public Function SortFileSize(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        'ファイルサイズでソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.FileSize > left.FileSize Then
                Return 1
            ElseIf right.FileSize < left.FileSize Then
                Return -1
            Else
                If right.FileName > left.FileName Then
                    Return 1
                ElseIf right.FileName < left.FileName Then
                    Return -1
                End If
            End If
            Return 0
        Else
            If right.FileSize > left.FileSize Then
                Return -1
            ElseIf right.FileSize < left.FileSize Then
                Return 1
            Else
                If right.FileName > left.FileName Then
                    Return -1
                ElseIf right.FileName < left.FileName Then
                    Return 1
                End If
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Orders by the Create field using that type's relational operators, and FileName decides
    ''' between records with equal Create values.
    ''' </summary>
    Public Function SortFileCreeate(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        '作成日付でソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.Create > left.Create Then
                Return 1
            ElseIf right.Create < left.Create Then
                Return -1
            Else
                If right.FileName > left.FileName Then
                    Return 1
                ElseIf right.FileName < left.FileName Then
                    Return -1
                End If
            End If
            Return 0
        Else
            If right.Create > left.Create Then
                Return -1
            ElseIf right.Create < left.Create Then
                Return 1
            Else
                If right.FileName > left.FileName Then
                    Return -1
                ElseIf right.FileName < left.FileName Then
                    Return 1
                End If
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same scheme as SortFileCreeate, but on the Update field.
    ''' </summary>
    Public Function SortFileUpdate(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        '最終更新日付でソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.Update > left.Update Then
                Return 1
            ElseIf right.Update < left.Update Then
                Return -1
            Else
                If right.FileName > left.FileName Then
                    Return 1
                ElseIf right.FileName < left.FileName Then
                    Return -1
                End If
            End If
            Return 0
        Else
            If right.Update > left.Update Then
                Return -1
            ElseIf right.Update < left.Update Then
                Return 1
            Else
                If right.FileName > left.FileName Then
                    Return -1
                ElseIf right.FileName < left.FileName Then
                    Return 1
                End If
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Orders by DisplayNo; with SortOrder 0 a lower number comes first, and records sharing a
    ''' number fall back to FileName.
    ''' </summary>
    Public Function SortUserSpecial(ByVal right As ClassThumbnail.ThumbnailRecord, ByVal left As ClassThumbnail.ThumbnailRecord) As Integer
        'ユーザー設定でソート
        If fMain.cThbnail.SortOrder = 0 Then
            If right.DisplayNo > left.DisplayNo Then
                Return 1
            ElseIf right.DisplayNo < left.DisplayNo Then
                Return -1
            Else
                If right.FileName > left.FileName Then
                    Return 1
                ElseIf right.FileName < left.FileName Then
                    Return -1
                End If
            End If
            Return 0
        Else
            If right.DisplayNo > left.DisplayNo Then
                Return -1
            ElseIf right.DisplayNo < left.DisplayNo Then
                Return 1
            Else
                If right.FileName > left.FileName Then
                    Return -1
                ElseIf right.FileName < left.FileName Then
                    Return 1
                End If
            End If
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Ignores SortOrder and always puts the higher Percent first; equal percentages fall back to
    ''' FullPath, also descending. Example: 90 and 75 return -1, so 90 sorts first.
    ''' </summary>
    Public Function QuickResultSort(ByVal right As FrmQuickSearch.CompareRecord, ByVal left As FrmQuickSearch.CompareRecord) As Integer
        If right.Percent > left.Percent Then
            Return -1
        ElseIf right.Percent < left.Percent Then
            Return 1
        Else
            If right.FullPath > left.FullPath Then
                Return -1
            ElseIf right.FullPath < left.FullPath Then
                Return 1
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Tests left against right, so a higher Percent still sorts first, but on a tie the smaller
    ''' path sorts first. Example: equal percentages with C:\a as right and C:\b as left return -1,
    ''' giving ascending FullPath, the opposite of QuickResultSort.
    ''' </summary>
    Public Function SortMatchPercentDesending(ByVal right As FrmCompare.TargetCompareData, ByVal left As FrmCompare.TargetCompareData) As Integer
        If left.Percent > right.Percent Then
            Return 1
        ElseIf left.Percent < right.Percent Then
            Return -1
        Else
            If left.Percent = right.Percent Then
                If left.FullPath > right.FullPath Then
                    Return -1
                ElseIf left.FullPath < right.FullPath Then
                    Return 1
                End If
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Puts the newest CacheDate first; records with equal dates return 0, with no tie-breaker.
    ''' </summary>
    Public Function SortComapreCache(ByVal right As ClassImageCompare.CompCacheRecord, ByVal left As ClassImageCompare.CompCacheRecord) As Integer
        If right.CacheDate > left.CacheDate Then
            Return -1
        ElseIf right.CacheDate < left.CacheDate Then
            Return 1
        End If
        Return 0
    End Function

End Class
