''' <summary>
''' Check-result bits as the result log names them. Each member takes the value of the
''' XMLFile驗證結果 member it stands for, so they can be tested against that enum.
''' </summary>
<Flags()> Public Enum Rule
    不符合DTD規範 = Entity.EnumModule.XMLFile驗證結果.格式錯誤
    資料檢測失敗 = Entity.EnumModule.XMLFile驗證結果.資料錯誤
    簽章驗證失敗 = Entity.EnumModule.XMLFile驗證結果.簽章錯誤
    不符合規定文件類型 = Entity.EnumModule.XMLFile驗證結果.文件型別未指定
    雜湊錯誤 = Entity.EnumModule.XMLFile驗證結果.外部檔案雜湊值錯誤
    遺失外部檔案 = Entity.EnumModule.XMLFile驗證結果.外部檔案遺失
    外部檔案不符規定 = Entity.EnumModule.XMLFile驗證結果.外部檔案不符規定
    非XML = Entity.EnumModule.XMLFile驗證結果.不合法的XML
    非數位封裝檔 = Entity.EnumModule.XMLFile驗證結果.不是封裝檔
    XMLDecryptFaile = Entity.EnumModule.XMLFile驗證結果.無法驗證
End Enum
