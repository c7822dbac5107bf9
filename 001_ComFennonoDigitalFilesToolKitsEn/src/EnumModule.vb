Public Module EnumModule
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
    End Enum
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
    End Enum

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
    End Enum

    Public Enum DigitFileFolderMappingRule
        FollowDocNo = 1    '依照文號
        FollowFileNo = 2   '依照檔號
        FollowUserDefined = 3 '依照使用者定義
    End Enum

    Public Enum MetaDataFileFormat
        XML = 1
        CSV = 2
    End Enum

    Public Enum MetaDataDTDFormat
        Att4 = 1
        Att7_in_1 = 2
        Att7_Separate = 3
        Att3 = 4
    End Enum

    Public Enum VerifyState
        None = 0
        Step1        '非電子簽章  //金鑰內容為5與數字8:非電子簽章。
        Step2          '已簽章  //數字6與數字0: CN簽署         
        Step3         '憑證未撤銷
        Finished
    End Enum

End Module
