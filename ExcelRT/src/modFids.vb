''' <summary>
''' Maps field names to the codes under which each field travels in feed messages, grouped by
''' service. A code is unique only within one service: "P1", "P5", "F001" and others reappear under
''' different names in the shared, futures, index, page and advisory blocks, so a code has to be
''' read together with the service of its message. Most codes are strings prefixed P, Z or F or made
''' of bare digits, while the level-book and index blocks use Int16 numbers. Every member is a
''' Const, so the module holds no state.
''' </summary>
Friend Module modFids
    '* --- COMMON FIDs (GEM and Futures Broker share) --- *'
    Public Const FID_MSG_TYPE As String = "Z300"
    ''' <summary>
    ''' This code carries no letter prefix, unlike FID_FEEDER_TIME "P201", so string lookups keep
    ''' the two apart.
    ''' </summary>
    Public Const FID_MSG_TIME As String = "200"
    Public Const FID_FEEDER_TIME As String = "P201"
    ''' <summary>
    ''' P1 is also FID_HKFE_Code, FID_STKADV, FID_FA_MESSAGE, FID_FFA_MESSAGE and FID_OPTADV.
    ''' </summary>
    Public Const FID_SECU_CODE As String = "P1"
    Public Const FID_SECU_NAME As String = "P2"
    Public Const FID_SECU_BIG5_NAME As String = "P3"
    Public Const FID_SECU_GB_NAME As String = "P4"
    ''' <summary>
    ''' P5 names the nominal price here but FID_HKFE_Month in the futures block. Every code from P1
    ''' to P17 in this block has a different name in that block.
    ''' </summary>
    Public Const FID_NOMI_PRICE As String = "P5"
    Public Const FID_PREV_CLOSE As String = "P6"
    Public Const FID_PERC_CHANG As String = "P7"
    Public Const FID_DOLL_CHANG As String = "P8"
    Public Const FID_OPEN_PRICE As String = "P9"
    Public Const FID_DAY_HIGH As String = "P10"
    Public Const FID_DAY_LOW As String = "P11"
    Public Const FID_TRANSACTION As String = "P12"
    Public Const FID_SHAR_TRADED As String = "P13"          ' Share traded is in thousand. No need to
    Public Const FID_TURNOVER As String = "P14"             ' turnover is in thousand. No need to
    Public Const FID_LOT_SIZE As String = "P15"

    ''' <summary>
    ''' Each four-entry group occupies consecutive codes: TIME P16–P19, DONE_PRICE P20–P23, DONE_QTY
    ''' P24–P27 and PUB_TRADE_TYP P28–P31. Entry n of a group is therefore its first code plus n;
    ''' for example, FID_4DONE_QTY2 is P24 + 2 = P26.
    ''' </summary>
    Public Const FID_4TICK_TIME0 As String = "P16"          ' Reuters Time Store
    Public Const FID_4TICK_TIME1 As String = "P17"          ' Reuters Time Store
    Public Const FID_4TICK_TIME2 As String = "P18"          ' Reuters Time Store
    Public Const FID_4TICK_TIME3 As String = "P19"          ' Reuters Time Store

    Public Const FID_4DONE_PRICE0 As String = "P20"         ' Reuters Quote Price
    Public Const FID_4DONE_PRICE1 As String = "P21"         ' Reuters Quote Price
    Public Const FID_4DONE_PRICE2 As String = "P22"         ' Reuters Quote Price
    Public Const FID_4DONE_PRICE3 As String = "P23"         ' Reuters Quote Price

    Public Const FID_4DONE_QTY0 As String = "P24"           ' Reuters Quote Price
    Public Const FID_4DONE_QTY1 As String = "P25"           ' Reuters Quote Price
    Public Const FID_4DONE_QTY2 As String = "P26"           ' Reuters Quote Price
    Public Const FID_4DONE_QTY3 As String = "P27"           ' Reuters Quote Price

    Public Const FID_4PUB_TRADE_TYP0 As String = "P28"      ' Reuters Quote Side
    Public Const FID_4PUB_TRADE_TYP1 As String = "P29"      ' Reuters Quote Side
    Public Const FID_4PUB_TRADE_TYP2 As String = "P30"      ' Reuters Quote Side
    Public Const FID_4PUB_TRADE_TYP3 As String = "P31"      ' Reuters Quote Side

    ''' <summary>
    ''' The same codes serve as FID_HKFE_Bid_P_1 and FID_HKFE_Ask_P_1.
    ''' </summary>
    Public Const FID_BID_PRICE As String = "P400"           ' Bid Price
    Public Const FID_ASK_PRICE As String = "P410"           ' Ask Price

    ''' <summary>
    ''' Levels 0–4 use consecutive codes in four runs: bid orders P150–P154, ask orders P160–P164,
    ''' bid shares P170–P174 and ask shares P180–P184.
    ''' </summary>
    Public Const FID_5BID_ORDER0 As String = "P150"         ' HKCE Compatible Order
    Public Const FID_5BID_ORDER1 As String = "P151"         ' HKCE Compatible Order
    Public Const FID_5BID_ORDER2 As String = "P152"         ' HKCE Compatible Order
    Public Const FID_5BID_ORDER3 As String = "P153"         ' HKCE Compatible Order
    Public Const FID_5BID_ORDER4 As String = "P154"         ' HKCE Compatible Order

    Public Const FID_5ASK_ORDER0 As String = "P160"         ' HKCE Compatible Order
    Public Const FID_5ASK_ORDER1 As String = "P161"         ' HKCE Compatible Order
    Public Const FID_5ASK_ORDER2 As String = "P162"         ' HKCE Compatible Order
    Public Const FID_5ASK_ORDER3 As String = "P163"         ' HKCE Compatible Order
    Public Const FID_5ASK_ORDER4 As String = "P164"         ' HKCE Compatible Order

    ''' <summary>
    ''' FID_HKFE_Bid_Q_1 to _5 reuse P170–P174 with levels numbered from 1, so HKFE level 1 is level
    ''' 0 here; the ask quantities share P180–P184 the same way.
    ''' </summary>
    Public Const FID_5BID_SHARE0 As String = "P170"         ' Bid Quantity
    Public Const FID_5BID_SHARE1 As String = "P171"         ' Bid Quantity
    Public Const FID_5BID_SHARE2 As String = "P172"         ' Bid Quantity
    Public Const FID_5BID_SHARE3 As String = "P173"         ' Bid Quantity
    Public Const FID_5BID_SHARE4 As String = "P174"         ' Bid Quantity

    Public Const FID_5ASK_SHARE0 As String = "P180"         ' Ask Quantity
    Public Const FID_5ASK_SHARE1 As String = "P181"         ' Ask Quantity
    Public Const FID_5ASK_SHARE2 As String = "P182"         ' Ask Quantity
    Public Const FID_5ASK_SHARE3 As String = "P183"         ' Ask Quantity
    Public Const FID_5ASK_SHARE4 As String = "P184"         ' Ask Quantity

    Public Const FID_40BID_BROKER0 As String = "P54"        ' Bid Broker
    Public Const FID_40ASK_BROKER0 As String = "P94"        ' Ask Broker

    Public Const FID_BID_BROKER_CNT As String = "P134"
    Public Const FID_ASK_BROKER_CNT As String = "P135"

    Public Const FID_2FREETEXT0 As String = "P136"
    Public Const FID_2FREETEXT1 As String = "P137"

    ''' <summary>
    ''' modDerivatives prices a type of exactly "C" as a call and every other value as a put, so
    ''' this flag must pass through unchanged in case.
    ''' </summary>
    Public Const FID_WR_CP_FLAG As String = "P138"          ' C or P
    '* ----------------------------------------------------------------------------- *'
    '* -------- THE FOLLOWING FIDs ARE SAME AS 007 BROKER ---------------------- *'
    Public Const FID_EXACT_SHAR_TRADED As String = "P1013"  ' Share traded is in exact amount.
    Public Const FID_EXACT_TURNOVER As String = "P1014"     ' Turnover is in exact amount.
    '* ----------------------------------------------------------------------------- *'
    '* -------- THE FOLLOWING FIDs ARE SAME AS 0150 BROKER --------------------- *'
    Public Const FID_EXACT_5BID_ORDER0 As String = "P1150"  ' HKCE Compatible Order
    Public Const FID_EXACT_5BID_ORDER1 As String = "P1151"  ' HKCE Compatible Order
    Public Const FID_EXACT_5BID_ORDER2 As String = "P1152"  ' HKCE Compatible Order
    Public Const FID_EXACT_5BID_ORDER3 As String = "P1153"  ' HKCE Compatible Order
    Public Const FID_EXACT_5BID_ORDER4 As String = "P1154"  ' HKCE Compatible Order

    Public Const FID_EXACT_5ASK_ORDER0 As String = "P1160"  ' HKCE Compatible Order
    Public Const FID_EXACT_5ASK_ORDER1 As String = "P1161"  ' HKCE Compatible Order
    Public Const FID_EXACT_5ASK_ORDER2 As String = "P1162"  ' HKCE Compatible Order
    Public Const FID_EXACT_5ASK_ORDER3 As String = "P1163"  ' HKCE Compatible Order
    Public Const FID_EXACT_5ASK_ORDER4 As String = "P1164"  ' HKCE Compatible Order

    Public Const FID_EXACT_5BID_SHARE0 As String = "P1170"  ' Exact Bid Quantity
    Public Const FID_EXACT_5BID_SHARE1 As String = "P1171"  ' Exact Bid Quantity
    Public Const FID_EXACT_5BID_SHARE2 As String = "P1172"  ' Exact Bid Quantity
    Public Const FID_EXACT_5BID_SHARE3 As String = "P1173"  ' Exact Bid Quantity
    Public Const FID_EXACT_5BID_SHARE4 As String = "P1174"  ' Exact Bid Quantity

    Public Const FID_EXACT_5ASK_SHARE0 As String = "P1180"  ' Exact Ask Quantity
    Public Const FID_EXACT_5ASK_SHARE1 As String = "P1181"  ' Exact Ask Quantity
    Public Const FID_EXACT_5ASK_SHARE2 As String = "P1182"  ' Exact Ask Quantity
    Public Const FID_EXACT_5ASK_SHARE3 As String = "P1183"  ' Exact Ask Quantity
    Public Const FID_EXACT_5ASK_SHARE4 As String = "P1184"  ' Exact Ask Quantity

    Public Const FID_SECU_SHORT_NAME As String = "Z320"     ' Only available on settled page
    Public Const FID_52_HIGH As String = "Z321"
    Public Const FID_52_LOW As String = "Z322"
    Public Const FID_EARN_VALUE As String = "Z323"
    Public Const FID_DIVIDEND As String = "Z324"

    ''' <summary>
    ''' Z330–Z339 run consecutively. ImpVol needs any maturity passed to it in M/D/YYYY form, and it
    ''' multiplies a warrant price by a conversion ratio to get the premium it solves for.
    ''' </summary>
    Public Const FID_UNDERLYING As String = "Z330"
    Public Const FID_CONVERSION_RATIO As String = "Z331"
    Public Const FID_STRIKE As String = "Z332"
    Public Const FID_MATURITY As String = "Z333"
    Public Const FID_PREMIUM As String = "Z334"
    Public Const FID_GEARING As String = "Z335"
    ''' <summary>
    ''' These Z336 and Z337 codes are separate from the futures block's Z701 and Z702.
    ''' </summary>
    Public Const FID_VOLATILITY As String = "Z336"
    Public Const FID_DELTA As String = "Z337"
    Public Const FID_CALL_WARRANT As String = "Z338"
    Public Const FID_PUT_WARRANT As String = "Z339"

    Public Const FID_PE As String = "Z400"


    '* --- HSI SERVICEL (Message Type 4) --- *'
    Public Const FID_HSI_CODE As String = "1"
    Public Const FID_HSI_NAME As String = "2"
    Public Const FID_HSI_VALUE As String = "3"
    Public Const FID_HSI_OPEN As String = "4"
    Public Const FID_HSI_HIGH As String = "5"
    Public Const FID_HSI_LOW As String = "6"
    Public Const FID_HSI_PRE_CLOSE As String = "7"
    Public Const FID_HSI_DIFF As String = "8"
    Public Const FID_HSI_TURNOVER As String = "9"

    '* --- DSAGP SERVICE
    Public Const FID_PAGE_CODE As String = "1"
    Public Const FID_23PAGE_NUM0 As String = "2"
    ''' <summary>
    ''' Same code as FID_SECU_CODE.
    ''' </summary>
    Public Const FID_STKADV As String = "P1"

    '* --- HKEF Option SERVICEL (Message Type 2) --- *'
    Public Const FID_HKFE_Code As String = "P1"
    ''' <summary>
    ''' The codes from P1 to P17 here all repeat codes of the shared block with other meanings.
    ''' </summary>
    Public Const FID_HKFE_Open_Inrst As String = "P2"
    Public Const FID_HKFE_PrevClose As String = "P3"

    Public Const FID_HKFE_Year As String = "P4"
    Public Const FID_HKFE_Month As String = "P5"
    Public Const FID_HKFE_Day As String = "P6"
    Public Const FID_HKFE_Poems As String = "P7"

    Public Const FID_HKFE_ContractType As String = "P8"
    Public Const FID_HKFE_ContractName As String = "P9"

    Public Const FID_HKFE_Dec As String = "P10"
    Public Const FID_HKFE_Last As String = "P11"
    Public Const FID_HKFE_Open As String = "P12"
    Public Const FID_HKFE_High As String = "P13"
    Public Const FID_HKFE_Low_NoUse As String = "P14"
    Public Const FID_HKFE_SettlePrice As String = "P15"
    Public Const FID_HKFE_LastVol As String = "P16"
    Public Const FID_HKFE_Turnover As String = "P17"

    Public Const FID_HKFE_Bid_P_1 As String = "P400"
    Public Const FID_HKFE_Bid_P_2 As String = "P401"
    Public Const FID_HKFE_Bid_P_3 As String = "P402"
    Public Const FID_HKFE_Bid_P_4 As String = "P403"
    Public Const FID_HKFE_Bid_P_5 As String = "P404"

    Public Const FID_HKFE_Ask_P_1 As String = "P410"
    Public Const FID_HKFE_Ask_P_2 As String = "P411"
    Public Const FID_HKFE_Ask_P_3 As String = "P412"
    Public Const FID_HKFE_Ask_P_4 As String = "P413"
    Public Const FID_HKFE_Ask_P_5 As String = "P414"

    Public Const FID_HKFE_Bid_Q_1 As String = "P170"
    Public Const FID_HKFE_Bid_Q_2 As String = "P171"
    Public Const FID_HKFE_Bid_Q_3 As String = "P172"
    Public Const FID_HKFE_Bid_Q_4 As String = "P173"
    Public Const FID_HKFE_Bid_Q_5 As String = "P174"

    Public Const FID_HKFE_Ask_Q_1 As String = "P180"
    Public Const FID_HKFE_Ask_Q_2 As String = "P181"
    Public Const FID_HKFE_Ask_Q_3 As String = "P182"
    Public Const FID_HKFE_Ask_Q_4 As String = "P183"
    Public Const FID_HKFE_Ask_Q_5 As String = "P184"

    Public Const FID_HKFE_Open_Bal As String = "P38"
    Public Const FID_HKFE_Pre_Close_2 As String = "P39"
    Public Const FID_HKFE_Change As String = "P40"
    ''' <summary>
    ''' Same code P14 as FID_HKFE_Low_NoUse, so both names address one field.
    ''' </summary>
    Public Const FID_HKFE_Low As String = "P14"
    Public Const FID_HKFE_Type As String = "P42"
    Public Const FID_HKFE_ChiType As String = "P43"
    Public Const FID_HKFE_Pre_Change As String = "P44"
    ''' <summary>
    ''' Same as FID_FEEDER_TIME.
    ''' </summary>
    Public Const FID_HKFE_Time As String = "P201"

    ''' <summary>
    ''' Z701–Z704 run consecutively.
    ''' </summary>
    Public Const FID_HKFE_Volatility As String = "Z701"
    Public Const FID_HKFE_Delta As String = "Z702"
    Public Const FID_HKFE_Gamma As String = "Z703"
    Public Const FID_HKFE_Vega As String = "Z704"

    ' THe FID of SZ 20 Level MBP Message
    Public Const FID_20PDBIDPRC0_BEGIN As Int16 = 301
    Public Const FID_20PDBIDQTY0_BEGIN As Int16 = 401
    Public Const FID_20PDBIDORD0_BEGIN As Int16 = 501
    Public Const FID_20PDASKPRC0_BEGIN As Int16 = 601
    Public Const FID_20PDASKQTY0_BEGIN As Int16 = 701
    Public Const FID_20PDASKORD0_BEGIN As Int16 = 801
    ''' <summary>
    ''' The summary codes sit apart from the level blocks, at 901–904 and 911–914.
    ''' </summary>
    Public Const FID_20PDBID20QTY As Int16 = 901
    Public Const FID_20PDASK20QTY As Int16 = 902
    Public Const FID_20PDBID20ORD As Int16 = 903
    Public Const FID_20PDASK20ORD As Int16 = 904
    Public Const FID_20PDBIDTOTQTY As Int16 = 911
    Public Const FID_20PDASKTOTQTY As Int16 = 912
    Public Const FID_20PDBIDTOTORD As Int16 = 913
    Public Const FID_20PDASKTOTORD As Int16 = 914

    '' new 14974 messages.

    '* -MAIN Index --- FF *'
    Public Const FID_MAIN_IDX_Code As String = "F001"
    Public Const FID_MAIN_IDX_PrevClose As String = "F003"
    ''' <summary>
    ''' F009 here is the contract name, but in the FF block F009 is FID_FF_Last. F001, F003, F011
    ''' and F013 collide in the same way.
    ''' </summary>
    Public Const FID_MAIN_IDX_ContractName As String = "F009"
    Public Const FID_MAIN_IDX_Last As String = "F011"
    Public Const FID_MAIN_IDX_Open As String = "F012"
    Public Const FID_MAIN_IDX_High As String = "F013"
    Public Const FID_MAIN_IDX_Turnover As String = "F017"
    Public Const FID_MAIN_IDX_Low As String = "F041"
    Public Const FID_MAIN_IDX_Time As String = "F201"

    '* -SHSZ Index --- FIX *'
    Public Const FID_IDX_Code As Int16 = 1
    Public Const FID_IDX_PrevClose As Int16 = 2
    Public Const FID_IDX_Last As Int16 = 3
    Public Const FID_IDX_Bid As Int16 = 4
    Public Const FID_IDX_Ask As Int16 = 5
    Public Const FID_IDX_Weighted As Int16 = 6
    Public Const FID_IDX_Status As Int16 = 7
    Public Const FID_IDX_Name As Int16 = 8
    Public Const FID_IDX_Time As Int16 = 201

    '* -FIX FF *'
    Public Const FID_FF_CompanyName As String = "F001"
    Public Const FID_FF_Code As String = "F003"
    Public Const FID_FF_Market As String = "F004"

    ''' <summary>
    ''' Levels 1–3 are irregular (F005, F033, F034), while levels 4–10 run consecutively from F056.
    ''' A level n of 4 or more is therefore F056 + (n − 4); level 7 gives F059.
    ''' </summary>
    Public Const FID_FF_Bid_P_1 As String = "F005"
    Public Const FID_FF_Bid_P_2 As String = "F033"
    Public Const FID_FF_Bid_P_3 As String = "F034"
    Public Const FID_FF_Bid_P_4 As String = "F056"
    Public Const FID_FF_Bid_P_5 As String = "F057"
    Public Const FID_FF_Bid_P_6 As String = "F058"
    Public Const FID_FF_Bid_P_7 As String = "F059"
    Public Const FID_FF_Bid_P_8 As String = "F060"
    Public Const FID_FF_Bid_P_9 As String = "F061"
    Public Const FID_FF_Bid_P_10 As String = "F062"

    ''' <summary>
    ''' Quantities follow the same shape: levels 4–10 start at F070, so level 7 is F070 + 3 = F073.
    ''' </summary>
    Public Const FID_FF_Bid_Q_1 As String = "F015"
    Public Const FID_FF_Bid_Q_2 As String = "F037"
    Public Const FID_FF_Bid_Q_3 As String = "F038"
    Public Const FID_FF_Bid_Q_4 As String = "F070"
    Public Const FID_FF_Bid_Q_5 As String = "F071"
    Public Const FID_FF_Bid_Q_6 As String = "F072"
    Public Const FID_FF_Bid_Q_7 As String = "F073"
    Public Const FID_FF_Bid_Q_8 As String = "F074"
    Public Const FID_FF_Bid_Q_9 As String = "F075"
    Public Const FID_FF_Bid_Q_10 As String = "F076"

    ''' <summary>
    ''' Ask prices for levels 4–10 (F063–F069) directly follow the bid prices' F056–F062.
    ''' </summary>
    Public Const FID_FF_Ask_P_1 As String = "F006"
    Public Const FID_FF_Ask_P_2 As String = "F035"
    Public Const FID_FF_Ask_P_3 As String = "F036"
    Public Const FID_FF_Ask_P_4 As String = "F063"
    Public Const FID_FF_Ask_P_5 As String = "F064"
    Public Const FID_FF_Ask_P_6 As String = "F065"
    Public Const FID_FF_Ask_P_7 As String = "F066"
    Public Const FID_FF_Ask_P_8 As String = "F067"
    Public Const FID_FF_Ask_P_9 As String = "F068"
    Public Const FID_FF_Ask_P_10 As String = "F069"

    ''' <summary>
    ''' Ask quantities for levels 4–10 (F077–F083) directly follow the bid quantities' F070–F076.
    ''' </summary>
    Public Const FID_FF_Ask_Q_1 As String = "F016"
    Public Const FID_FF_Ask_Q_2 As String = "F039"
    Public Const FID_FF_Ask_Q_3 As String = "F040"
    Public Const FID_FF_Ask_Q_4 As String = "F077"
    Public Const FID_FF_Ask_Q_5 As String = "F078"
    Public Const FID_FF_Ask_Q_6 As String = "F079"
    Public Const FID_FF_Ask_Q_7 As String = "F080"
    Public Const FID_FF_Ask_Q_8 As String = "F081"
    Public Const FID_FF_Ask_Q_9 As String = "F082"
    Public Const FID_FF_Ask_Q_10 As String = "F083"

    Public Const FID_FF_High As String = "F007"
    Public Const FID_FF_Low As String = "F008"
    Public Const FID_FF_Last As String = "F009"
    ''' <summary>
    ''' F013 is also FID_MAIN_IDX_High.
    ''' </summary>
    Public Const FID_FF_Open As String = "F013"
    Public Const FID_FF_Month As String = "F030"
    Public Const FID_FF_Year As String = "F031"

    Public Const FID_FF_Time As String = "F047"
    Public Const FID_FF_Turnover As String = "F051"
    ''' <summary>
    ''' F011 is also FID_MAIN_IDX_Last.
    ''' </summary>
    Public Const FID_FF_Change As String = "F011"

    '* FID for FIX FA *'
    Public Const FID_FA_MESSAGE As String = "P1"

    '* FID for FIX FFA *'
    Public Const FID_FFA_MESSAGE As String = "P1"

    '* --- OPTADVISE --- *'
    Public Const FID_OPTADV As String = "P1"

End Module
