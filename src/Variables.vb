' Holds the string keys the program uses to name its settings, with a few fixed values such as PO
' statuses, all gathered in one VB Module so that every caller in the Input namespace refers to
' one shared spelling. Because a Module's members are implicitly Shared, callers use these names
' unqualified and no instance is ever created. Apart from the constants, the only state is the
' public Integer gIndex, which starts at zero and can be changed by any code that reaches this
' module.
Namespace Input
''' <summary>
''' The Const values are fixed when the program is compiled, so changing a string here affects only
''' callers that are compiled again afterwards.
''' </summary>
Module Variables
    ''' <summary>
    ''' This value contains a space, unlike the single-word keys around it, so code that splits or
    ''' trims keys on spaces would not match it.
    ''' </summary>
    Public Const OBA As String = "OBA SN"
    Public Const MEASUREMENT As String = "MEASUREMENT"
    Public Const MINGENSN As String = "MINGENSN"
    Public Const MAXGENSN As String = "MAXGENSN"
    Public Const VALIDATEPOPN As String = "VALIDATEPOPN"
    Public Const BASICNSTRIKE As String = "BASICNSTRIKE"
    Public Const ENFORCEBASICNSTRIKE As String = "ENFORCEBASICNSTRIKE"
    Public Const REUSESNBYSTATION As String = "REUSESNBYSTATION"
    Public Const REUSESN As String = "REUSESN"
    Public Const RMA_NUMBER As String = "RMA_NUMBER"
    ''' <summary>
    ''' The constant names often differ from their strings; for example TST_AUTO_RUN maps to
    ''' "AUTORUN", so searching for the key text will not find the constant name.
    ''' </summary>
    Public Const TST_AUTO_RUN As String = "AUTORUN"
    Public Const ALLOW_CREATE As String = "ALLOWCREATE"
    Public Const SN_FORMAT As String = "SNFORMAT"
    Public Const ALLOW_RESET_RMA As String = "ALLOWRESETRMA"
    Public Const ALLOW_RESET_PN As String = "ALLOWRESETPN"
    Public Const ALLOW_RESET_PO As String = "ALLOWRESETPO"
    Public Const ALLOW_RESET_MACHINE As String = "ALLOWRESETMACHINE"
    Public Const PKG_PACKAGESNPATTERN As String = "PACKAGESNPATTERN"
    Public Const PKG_PACKAGELEVEL As String = "PACKAGELEVEL"
    Public Const PKG_MULTILEVELPACK As String = "MULTILEVELPACK"
    Public Const PKG_COMMANDPROMPT As String = "COMMANDPROMPT"
    Public Const PKG_PACKING As String = "PACKING"
    Public Const PKG_CLOSEBOX As String = "CLOSEBOX"
    Public Const PKG_LEVEL As String = "PACKLEVEL"
    Public Const CUSTOM_SN_SETTING_NAME As String = "CUSTOMSNSETTINGNAME"
    Public Const CUSTOM_SN_SETTING_VALUE As String = "CUSTOMSNSETTINGVALUE"
    ''' <summary>
    ''' This has the same string as PKG_PACKAGESNPATTERN, so the two names select the same setting
    ''' and stay in step only while both strings match.
    ''' </summary>
    Public Const PACKAGE_SN_PATTERN As String = "PACKAGESNPATTERN"
    Public Const PO_STATUS_ACTIVE As String = "ACTIVE"
    Public Const PO_STATUS_RELEASED As String = "RELEASED"
    'New add on BUD
    Public Const ASSIGNSN_RULE As String = "ASSIGNSNRULE"
    ''' <summary>
    ''' The string here is "ASSIGNSERIALNUMBERTYPE", which differs from SERIAL_NUMBER_TYPE's
    ''' "SERIALNUMBERTYPE", so the two name separate settings.
    ''' </summary>
    Public Const SN_TYPE As String = "ASSIGNSERIALNUMBERTYPE"
    Public Const CHANGESNINPUTNAME As String = "CHANGESNINPUTNAME"
    Public Const SNTEXTCAPTION As String = "SNTEXTCAPTION"
    Public Const ALLOWRESETBUD As String = "ALLOWRESETBUD"
    ''' <summary>
    ''' The constant is named BATCHUNITDETAIL but its string is "UNITDETAILTYPE".
    ''' </summary>
    Public Const BATCHUNITDETAIL As String = "UNITDETAILTYPE"
    Public Const LVWBUD As String = "LVWBUD"
    Public Const ISRESETBUD As String = "ISRESETBUD"
    Public Const INSERTTEST As String = "INSERTTEST"
    Public Const UNITFFIMPORTPRODUCT As String = "UNITFFIMPORTPRODUCT"
    Public Const UNITFFUNIT As String = "UNITFFUNIT"
    Public Const IMPORTPRODUCT As String = "IMPORTPRODUCT"
    'New add on Serialnumber
    Public Const ALLOW_LOOPER As String = "ALLOWLOOPER"
    Public Const CHECK_LINE As String = "CHECKLINE"
    Public Const CHECK_PRODUCTION_ORDER As String = "CHECKPRODUCTIONORDER"
    Public Const START_TO_PO As String = "STARTTOPO"
    Public Const SERIAL_NUMBER_TYPE As String = "SERIALNUMBERTYPE"
    Public Const ALLOW_DIFFERENT_RMANUMBER As String = "ALLOWDIFFERENTRMANUMBER"
    Public Const PACKAGING_TYPE As String = "PACKAGINGTYPE"
    Public Const PACKAGING_TYPE_PARTIAL As String = "PARTIAL"
    Public Const CHECKRMASTATUS As String = "CHECKRMASTATUS"
    Public Const CHECKRMALIST As String = "CHECKRMALIST"
    Public Const CHOOSE_SN_TYPE As String = "CHOOSESNTYPE"
    Public Const GET_SN_NAME_FROM_PARTDETAIL As String = "GETSNNAMEFROMPARTDETAIL"
    Public Const SN_BY_ATTRIBUTE As String = "SNBYATTRIBUTE"
#Region "MCB"
    Public Const AUTO_GENERATE_SN As String = "AUTOGENERATESN"
    ''' <summary>
    ''' The trailing notes record that these keys are paired with True or False text values.
    ''' </summary>
    Public Const MCB_FLAG As String = "MULTICAVITYBOARD" 'True/False
    Public Const MCB_PANEL As String = "CREATEPANEL"   'True/False
    Public Const MCB_GETFROMPART As String = "GETNOOFBOARDFROMPART" 'True/False
    Public Const MCB_NOFROMPARTDETAIL As String = "NOOFPARTCBOARD"
    Public Const MCB_NOOFCBOARD As String = "NOOFCBOARD"
    Public Const MCB_PANEL_SNFORMAT_PART As String = "PARTPANELSNFORMAT"
    Public Const MCB_PANEL_SN_FORMAT As String = "PANELSNFORMAT"
    Public Const MCB_GET_PANEL_SN_FORMAT_PART As String = "PANELSNFORMATFROMPART" 'TRUE / FALSE 
    Public Const MCB_GET_CBOARD_SN_FORMAT_PART As String = "CBOARDSNFORMATFROMPART" 'TRUE / FALSE 
    Public Const MCB_CBOARD_SN_FORMAT_PART As String = "PARTCBOARDSNFORMAT"
    Public Const MCB_CBOARD_SN_FORMAT As String = "CBOARDSNFORMAT"
#End Region

    ''' <summary>
    ''' This repeats the string of ALLOW_LOOPER, so both names point at the same "ALLOWLOOPER"
    ''' setting.
    ''' </summary>
    Public Const ALLOWLOOPER As String = "ALLOWLOOPER"
    Public Const CHECKPKGSTATUS As String = "CHECKPKGSTATUS"
    Public Const CHECKPKGLIST As String = "CHECKPKGLIST"
    Public Const OPENBOXPACKAGE As String = "OPENBOXPACKAGE"
    Public Const RESETPACKINFO As String = "RESETPACKINFO"   'New add on Packinfo
    Public Const PKG_REFRESH As String = "PKG_REFRESH"          'To view other package SN
    Public Const PKG_QUANTITYPERPACK As String = "QUANTITYPERPACK"
    Public Const PKG_GETQTYPERPACKFRMPO As String = "GETQTYPERPACKFRMPO"
    Public Const PKG_QTYPERPACKBYATTRIBUTE As String = "QTYPERPACKBYATTRIBUTE"
    Public Const PKG_QUANTITYPERPACKCATEGORY As String = "QUANTITYPERPACKCATEGORY"
    Public Const PKG_REMAINPACKINGINFO As String = "REMAINPACKINGINFO"
    Public Const FORCESCANPN As String = "FORCESCANPN"
    Public Const VALIDATEPNACTION As String = "VALIDATEPNACTION"
    Public Const ENTERPNTASK As String = "ENTERPNTASK"
    Public Const ENTERPOTASK As String = "ENTERPOTASK"
    Public Const FILLPANEL As String = "FILLPANEL"
    Public Const GETPN_FROM_SNMASK As String = "GETPNFROMMASK"

    'Check Flow
    Public gIndex As Integer

    'PO
    Public Const DisplayPOInfo As String = "DisplayPOInfo" 'True/False
    Public Const FilterPO As String = "FilterPO"

    ''' <summary>
    ''' The constant name and its string differ here: SkipGenCrossBoardSN holds "SKIPGENCROSSSN".
    ''' </summary>
    Public Const SkipGenCrossBoardSN As String = "SKIPGENCROSSSN"
End Module
End Namespace
