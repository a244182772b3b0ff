Namespace IB_Enum

    ''' <summary>
    ''' The futures brokers behind an account, as the account kinds that
    ''' clsFutAccountInformation.getAccount takes: NSC accounts are looked up by their local code,
    ''' Aspire accounts by their foreign futures code.
    ''' </summary>
    Public Enum ELNOZA_ENUM_BROKER As Integer
        ELNOZA_NSC = clsFutAccountInformation.ACCOUNT_TYPE_LOCAL
        ELNOZA_ASPIRE = clsFutAccountInformation.ACCOUNT_TYPE_FOREIGN
    End Enum

End Namespace
