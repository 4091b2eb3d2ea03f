''' <summary>
''' Named integer codes for form ids, column layout, permission state, package tier and several
''' ordered lists of financial indicators. None of these enums sets a base type, so each is an
''' Integer. Members without an explicit value are numbered 0, 1, 2 and onward in declared order,
''' which makes a member's position part of its value. The indicator lists reuse the same member
''' names at different positions, so a value carries over between them by name, not by an Integer
''' cast.
''' </summary>
Public Enum TypeAccFormId
    ''' <summary>
    ''' Each explicit value equals what automatic numbering would give, but reordering these members
    ''' will not renumber them.
    ''' </summary>
    Blank = 0
    acc_formid1 = 1
    acc_formid2 = 2
    acc_formid3 = 3
    acc_formid4 = 4
    acc_formid5 = 5
    acc_formid6 = 6
    acc_formid7 = 7
End Enum

''' <summary>
''' Yes is 0, so an unassigned variable of this type reads as Yes, not No.
''' </summary>
Public Enum enumMultiColumn
    Yes
    No
End Enum

''' <summary>
''' Unseen is 0, so it is the default of an unassigned variable.
''' </summary>
Public Enum enumPermission
    Unseen
    Useable
    Disable
End Enum

''' <summary>
''' Tiers rise from Blank at 0 to Platinum at 5, so comparisons such as greater than or equal to
''' Silver follow this order.
''' </summary>
Public Enum enumPackageType
    Blank
    Basic
    Superior
    Silver
    Gold
    Platinum
End Enum

''' <summary>
''' This list has 22 members. After Equity at 6 its numbers part from idxSuperior: for example,
''' PaidUp is 7 here but 11 there, so casting an Integer between the two changes the indicator.
''' </summary>
Public Enum idxBasic
    Blank
    FinState
    Assets
    AssetsYoY
    Liabilities
    LiabilitiesYoY
    Equity
    PaidUp
    Revenue
    RevenueYoY
    NetProfit
    NetProfitYoY
    NetProfitMargin
    EPS
    PE
    PBV
    DvdYield
    DividendCoverage
    Cash
    ROA
    TempInvest
    PriceCashRatio
End Enum

''' <summary>
''' idxSuperior, idxSilver and idxGold list the same 32 names in the same order, so their values
''' match one to one; for example, Gearing is 10 in each.
''' </summary>
Public Enum idxSuperior
    Blank
    FinState
    Assets
    AssetsYoY
    Liabilities
    LiabilitiesYoY
    Equity
    EquityYoY
    DebtEquityRatio
    DebtEquityRatioYoY
    Gearing
    PaidUp
    Revenue
    RevenueYoY
    NetProfit
    NetProfitYoY
    NetProfitMargin
    EPS
    PE
    PBV
    DvdYield
    DividendCoverage
    Cash
    ROA
    ROL
    ROE
    CashPerNetProfit
    TempInvest
    PriceCashRatio
    CashEarningRatio
    EnterpriseValue
    EnterpriseValueYoY
End Enum

Public Enum idxSilver
    Blank
    FinState
    Assets
    AssetsYoY
    Liabilities
    LiabilitiesYoY
    Equity
    EquityYoY
    DebtEquityRatio
    DebtEquityRatioYoY
    Gearing
    PaidUp
    Revenue
    RevenueYoY
    NetProfit
    NetProfitYoY
    NetProfitMargin
    EPS
    PE
    PBV
    DvdYield
    DividendCoverage
    Cash
    ROA
    ROL
    ROE
    CashPerNetProfit
    TempInvest
    PriceCashRatio
    CashEarningRatio
    EnterpriseValue
    EnterpriseValueYoY
End Enum

Public Enum idxGold
    Blank
    FinState
    Assets
    AssetsYoY
    Liabilities
    LiabilitiesYoY
    Equity
    EquityYoY
    DebtEquityRatio
    DebtEquityRatioYoY
    Gearing
    PaidUp
    Revenue
    RevenueYoY
    NetProfit
    NetProfitYoY
    NetProfitMargin
    EPS
    PE
    PBV
    DvdYield
    DividendCoverage
    Cash
    ROA
    ROL
    ROE
    CashPerNetProfit
    TempInvest
    PriceCashRatio
    CashEarningRatio
    EnterpriseValue
    EnterpriseValueYoY
End Enum

''' <summary>
''' This list has the same 49 names in the same order as idx, so an idxPlatinum value cast to idx
''' keeps its indicator; PaidUp is 19 in both.
''' </summary>
Public Enum idxPlatinum
    Blank
    FinState
    Assets
    AssetsYoY
    FixedAssetTurnover
    TotalAssetTurnover
    AllowanceForDoubtfulAccountsRatio
    PremiumDueAndUncollectedTurnover
    PolicyReserveToAsset
    InventoryTurnover
    Liabilities
    LiabilitiesYoY
    Equity
    EquityYoY
    PolicyReserveToEquity
    NetPremiumWrittenToEquity
    DebtEquityRatio
    DebtEquityRatioYoY
    Gearing
    PaidUp
    Revenue
    RevenueYoY
    InsuranceClaimsTurnover
    Expense
    GrossMargin
    NetProfit
    NetProfitYoY
    NetProfitMargin
    Ebitda
    EPS
    EPSYoY
    PE
    PegRatio
    PBV
    DPS
    DividendGrowth
    DvdYield
    DividendCoverage
    Cash
    ROA
    ROL
    ROE
    CashPerNetProfit
    MarketCapPerAsset
    TempInvest
    PriceCashRatio
    CashEarningRatio
    EnterpriseValue
    EnterpriseValueYoY
End Enum

''' <summary>
''' This list holds every indicator name that appears in the tier lists above.
''' </summary>
Public Enum idx
    Blank
    FinState
    Assets
    AssetsYoY
    FixedAssetTurnover
    TotalAssetTurnover
    AllowanceForDoubtfulAccountsRatio
    PremiumDueAndUncollectedTurnover
    PolicyReserveToAsset
    InventoryTurnover
    Liabilities
    LiabilitiesYoY
    Equity
    EquityYoY
    PolicyReserveToEquity
    NetPremiumWrittenToEquity
    DebtEquityRatio
    DebtEquityRatioYoY
    Gearing
    PaidUp
    Revenue
    RevenueYoY
    InsuranceClaimsTurnover
    Expense
    GrossMargin
    NetProfit
    NetProfitYoY
    NetProfitMargin
    Ebitda
    EPS
    EPSYoY
    PE
    PegRatio
    PBV
    DPS
    DividendGrowth
    DvdYield
    DividendCoverage
    Cash
    ROA
    ROL
    ROE
    CashPerNetProfit
    MarketCapPerAsset
    TempInvest
    PriceCashRatio
    CashEarningRatio
    EnterpriseValue
    EnterpriseValueYoY
End Enum

''' <summary>
''' Blank, at 0, is the only member.
''' </summary>
Public Enum idxDetail
    Blank
End Enum

''' <summary>
''' This list has no Blank or FinState entry, so numbering starts with Assets at 0 and differs from
''' idx; for example, PaidUp is 13 here against 19 in idx. EPSYoY is the only YoY name it keeps.
''' </summary>
Public Enum idxDrawGraph
    Assets
    FixedAssetTurnover
    TotalAssetTurnover
    AllowanceForDoubtfulAccountsRatio
    PremiumDueAndUncollectedTurnover
    PolicyReserveToAsset
    InventoryTurnover
    Liabilities
    Equity
    PolicyReserveToEquity
    NetPremiumWrittenToEquity
    DebtEquityRatio
    Gearing
    PaidUp
    Revenue
    InsuranceClaimsTurnover
    Expense
    GrossMargin
    NetProfit
    NetProfitMargin
    Ebitda
    EPS
    EPSYoY
    PE
    PegRatio
    PBV
    DPS
    DividendGrowth
    DvdYield
    DividendCoverage
    Cash
    ROA
    ROL
    ROE
    CashPerNetProfit
    MarketCapPerAsset
    TempInvest
    PriceCashRatio
    CashEarningRatio
    EnterpriseValue
End Enum
