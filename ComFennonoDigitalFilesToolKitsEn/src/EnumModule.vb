''' <summary>
''' Declares the result codes, status values and option enums shared across the toolkit, plus a
''' small record of document numbering fields. Many enums add Chinese-named aliases that reuse an
''' English member's value, so either name compares equal.
''' </summary>
Public Module EnumModule
    ''' <summary>
    ''' Values are powers of two and combine, e.g. 簽章錯誤 Or 時戳錯誤 = 12; 通過, 通過驗證 and 無驗證結果 all equal
    ''' 0, and 外部檔案不符合建議檔案格式 shares 256 with 外部檔案不符規定.
    ''' </summary>
    <Flags()> Public Enum XMLFile驗證結果
        無錯誤 = 0
        格式錯誤 = 1
        資料錯誤 = 2
        簽章錯誤 = 4
        時戳錯誤 = 8
        憑證錯誤 = 16
        文件型別未指定 = 32
        外部檔案雜湊值錯誤 = 64
        外部檔案遺失 = 128
        外部檔案不符規定 = 256
        其他錯誤 = 512
        不合法的XML = 1024              '20091010---2.1.1測試項11，新增5項
        不是封裝檔 = 2048               '20091010---2.1.1測試項11，新增5項
        尚未驗證 = 4096                 '20091010---2.1.1測試項11，新增5項
        無法驗證 = 8192                 '20091010---2.1.1測試項11，新增5項
        編碼錯誤 = 16384                '20110818---檢查不符
        檔案路徑錯誤 = 32768
        文書本文檔錯誤 = 65536
        通過 = 無錯誤
        通過驗證 = 無錯誤
        無驗證結果 = 無錯誤
        執行功能時錯誤 = 131072
        外部檔案不符合建議檔案格式 = 外部檔案不符規定
        實體檔案不存在 = 262144
    End Enum
    ''' <summary>
    ''' All three fields default to Nothing.
    ''' </summary>
    Public Structure DocInfo
        Public 年度號, 分類號, 案次號 As String
    End Structure
    Public Enum CardMode
        SERVER_HSM
        SERVER_CERTSTORE
        CLIENT_GCA
        CLIENT_MOICA
        CLIENT_TEMP
        CLIENT_CERTSTORE
        CLIENT_JOB          '由憑證庫
    End Enum


    Public Enum AvailableCard
        GCA
        MOICA
        Temp
    End Enum
    Public Enum EnumEnveStatus
        ENVE_WAITADD                '分類階段
        ENVE_WAITSIGN               '簽核階段
        ENVE_FULL                   '歸檔階段
        Status_接收後等待新增 = ENVE_WAITADD
        Status_新增完等待簽章 = ENVE_WAITSIGN
        Status_完成簽章 = ENVE_FULL
    End Enum

    Public Enum EnumEnveFormatType
        EnveElecFile                '電子文件
        EnveElecPhoto               '掃描檔案
    End Enum

    Public Enum EnumEnveFileType
        EnveElecFile
        EnveElecPhoto
        EnveMedia
        EnveTransfer
        電子檔案 = EnveElecFile
        電子影音檔案 = EnveElecPhoto
    End Enum

    ''' <summary>
    ''' Members number implicitly from 0, so CodeInUsed is 20; the explicit 21 continues that run,
    ''' and the members after it count on up to 請輸入敏感性 = 36.
    ''' </summary>
    Public Enum ErrName
        UnAllowEmpty
        InFormatErr1
        InFormatErr2
        InFormatErr3
        TimeOut1
        TimeOut2
        CodeErr
        CustErr
        NoData
        NoExecPriv
        ReadNoCtrlErr
        CustMsg         '自訂錯誤
        PostOk          '執行成功
        IsCancel        '...已取消
        IsDelete        '...已刪除
        KeyExist        '資料已存在
        DelFault1
        DelOk
        PrintOk1        '報表已產生
        StatisOk        '統計表已產生
        CodeInUsed
        系統錯誤訊息 = CustErr
        您無權限執行本程式 = NoExecPriv
        資料格式不正確 = InFormatErr2
        系統管理者權限不符 = 21
        選擇欲作業的資料
        請輸入預約日期
        請輸入辦理狀態
        請輸入受文機關
        請輸入部別
        請輸入發文類型
        請輸入業務類別
        請輸入限辦日期
        請輸入發文時間
        請輸入來文機關
        請輸入來文字號
        請輸入至少擇一資料
        請輸入公文狀態
        請輸入公文種類
        請輸入敏感性
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the default value 0 matches no member.
    ''' </summary>
    Public Enum DigitFileFolderMappingRule
        FollowDocNo = 1    '依照文號
        FollowFileNo = 2   '依照檔號
        FollowUserDefined = 3 '依照使用者定義
        使用檔案編號 = FollowDocNo
        使用案件編號 = FollowFileNo
        使用者自定 = FollowUserDefined
    End Enum

    Public Enum MetaDataFileFormat
        XML = 1
        CSV = 2
        XML格式 = XML
        CSV多檔案設計案件_案卷資料分別紀錄在兩個檔案 = CSV
    End Enum

    ''' <summary>
    ''' Several aliases share values, e.g. 清冊2份 and 附件七_合併單一檔案 both equal Att7_Separate (3).
    ''' </summary>
    Public Enum MetaDataDTDFormat
        Att4 = 1
        Att7_in_1 = 2
        Att7_Separate = 3
        Att3 = 4
        Att4_Separate = 5
        清冊總表多案件_內容多案件 = Att7_in_1
        清冊總表多案件_內容多案件_相同資料只列一次 = Att3
        清冊總表多案卷複合案件_9_0 = Att4
        清冊2份 = Att7_Separate
        附件四 = Att4
        附件三 = Att3
        附件七_合併單一檔案 = Att7_Separate
        附件七_1頁連續編號檔案 = Att7_in_1
    End Enum

    ''' <summary>
    ''' Implicit numbering: Finished is 4, Init and its alias Start are 5, and Plan continues at 6
    ''' up to 調閱所有電子檔案 at 13.
    ''' </summary>
    Public Enum VerifyState
        None = 0
        Step1        '非電子簽章  //金鑰內容為5與數字8:非電子簽章。
        Step2          '已簽章  //數字6與數字0: CN簽署         
        Step3         '憑證未撤銷
        Finished
        Init
        Start = Init
        Plan
        Verify
        Reported
        NotRunned
        PackageIsSelected
        產生鑑定報告
        調閱件數統計
        調閱所有電子檔案
    End Enum

End Module
