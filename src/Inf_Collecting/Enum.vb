' Defines two enumerations whose members carry text through EnumExtension.DescriptionAttribute:
' UnitEnum gives each currency a fixed integer code, and UploadResult lists the possible outcomes
' of an upload. Each member's first, unkeyed attribute holds its default text. For UnitEnum that
' text is a currency symbol where one is filled in, and for UploadResult it is a Chinese status
' message. Keyed attributes add alternate texts under "CnName" on most currencies, and under "En"
' on RMB alone; Unknow, LUF and SUR have no keyed text. Codes are written out explicitly: UnitEnum
' runs without gaps from 0 (Unknow) to 92, and UploadResult runs from 0 (Nop, no upload done) to
' 18 (Success). Two UnitEnum codes each have two names, US/USD at 3 and RMB/CNY at 5, and the
' attributes sit only on the first name of each pair.
Imports Sy
''' <summary>
''' 币制[点击添加]
''' </summary>
''' <remarks>[必须枚举]</remarks>
Public Enum UnitEnum
    ''' <summary>
    ''' 未知币种
    ''' </summary>
    <EnumExtension.DescriptionAttribute("¤")> _
    Unknow = 0

    ''' <summary>
    ''' 欧元
    ''' </summary>
    <EnumExtension.DescriptionAttribute("€"), _
    EnumExtension.DescriptionAttribute("CnName", "欧元")> _
    EUR = 1

    ''' <summary>
    ''' 英镑
    ''' </summary>
    <EnumExtension.DescriptionAttribute("£"), _
    EnumExtension.DescriptionAttribute("CnName", "英镑")> _
    GBP = 2

    ''' <summary>
    ''' 美元
    ''' </summary>
    <EnumExtension.DescriptionAttribute("$"), _
    EnumExtension.DescriptionAttribute("CnName", "美元")> _
    US = 3
    ''' <summary>
    ''' USD is a second name for code 3 and has no attributes of its own, because the attribute
    ''' block above binds only to US. Parsing either "US" or "USD" yields 3. Turning 3 back into a
    ''' name can give either one, since .NET does not guarantee which of several same-valued names
    ''' it returns. Reflection on the USD field finds no symbol and no "CnName" text. The value must
    ''' stay equal to US's, or the two names would stand for different codes.
    ''' </summary>
    USD = 3

    ''' <summary>
    ''' 日元
    ''' </summary>
    <EnumExtension.DescriptionAttribute("J¥"), _
    EnumExtension.DescriptionAttribute("CnName", "日元")> _
    JPY = 4

    ''' <summary>
    ''' 人民币
    ''' </summary>
    <EnumExtension.DescriptionAttribute("¥"), _
    EnumExtension.DescriptionAttribute("CnName", "人民币"), _
    EnumExtension.DescriptionAttribute("En", "Chinese Yuan")> _
    RMB = 5
    ''' <summary>
    ''' CNY shares code 5 with RMB, as USD shares 3 with US. The symbol, "CnName" and "En"
    ''' attributes all belong to the RMB field, so a lookup through the CNY field gets no
    ''' descriptions. A name produced from the value 5 may come out as either RMB or CNY. The
    ''' numeric value itself is the same whichever name is written in code.
    ''' </summary>
    CNY = 5

    ''' <summary>
    ''' 阿根廷比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), _
       EnumExtension.DescriptionAttribute("CnName", "阿根廷比索")> _
    ARS = 6

    ''' <summary>
    ''' 法国法郎
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "法国法郎")> _
    FRF = 7

    ''' <summary>
    ''' 加拿大元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "C$"), EnumExtension.DescriptionAttribute("CnName", "加拿大元")> _
    CAD = 8

    ''' <summary>
    ''' 澳大利亚元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "澳大利亚元")> _
    AUD = 9

    ''' <summary>
    ''' 港币
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "港币")> _
    HKD = 10

    ''' <summary>
    ''' 奥地利先令
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "奥地利先令" _
       )> _
    ATS = 11

    ''' <summary>
    ''' 芬兰马克
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "芬兰马克")> _
    FIM = 12

    ''' <summary>
    ''' 爱尔兰镑
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "爱尔兰镑")> _
    IEP = 13

    ''' <summary>
    ''' 埃及镑
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "埃及镑")> _
    EGP = 14

    ''' <summary>
    ''' 阿联酋迪拉姆
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "阿联酋迪拉姆")> _
    AED = 15

    ''' <summary>
    ''' 阿曼里亚尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "阿曼里亚尔")> _
    OMR = 16

    ''' <summary>
    ''' 百慕大元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "百慕大元")> _
    BMD = 17

    ''' <summary>
    ''' 澳门元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "澳门元")> _
    MOP = 18

    ''' <summary>
    ''' 巴基斯坦卢比
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "巴基斯坦卢比")> _
    PKR = 19

    ''' <summary>
    ''' 巴拉圭瓜拉尼
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "巴拉圭瓜拉尼")> _
    PYG = 20

    ''' <summary>
    ''' 巴林第纳尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "巴林第纳尔")> _
    BHD = 21

    ''' <summary>
    ''' 巴拿马巴尔博亚
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "巴拿马巴尔博亚" _
       )> _
    PAB = 22

    ''' <summary>
    ''' 保加利亚列弗
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "保加利亚列弗" _
       )> _
    BGN = 23

    ''' <summary>
    ''' 巴西雷亚尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "R$"), EnumExtension.DescriptionAttribute("CnName", "巴西雷亚尔")> _
    BRL = 24

    ''' <summary>
    ''' 比利时法郎
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "比利时法郎")> _
    BEF = 25

    ''' <summary>
    ''' 冰岛克朗
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "冰岛克朗")> _
    ISK = 26

    ''' <summary>
    ''' 博茨瓦纳普拉
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "博茨瓦纳普拉" _
       )> _
    BWP = 27

    ''' <summary>
    ''' 波兰兹罗提
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "波兰兹罗提")> _
    PLN = 28

    ''' <summary>
    ''' 玻利维亚诺
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "玻利维亚诺")> _
    BOB = 29

    ''' <summary>
    ''' 丹麦克朗
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "丹麦克朗")> _
    DKK = 30

    ''' <summary>
    ''' 德国马克
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "德国马克")> _
    DEM = 31

    ''' <summary>
    ''' 哥伦比亚比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "哥伦比亚比索")> _
    COP = 32

    ''' <summary>
    ''' 古巴比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "古巴比索")> _
    CUP = 33

    ''' <summary>
    ''' 哈萨克坚戈
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "哈萨克坚戈")> _
    KZT = 34

    ''' <summary>
    ''' 加纳塞地
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "加纳塞地")> _
    GHC = 35

    ''' <summary>
    ''' 捷克克朗
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "捷克克朗")> _
    CZK = 36

    ''' <summary>
    ''' 津巴布韦元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "津巴布韦元")> _
    ZWD = 37

    ''' <summary>
    ''' 卡塔尔里亚尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "卡塔尔里亚尔" _
       )> _
    QAR = 38

    ''' <summary>
    ''' 克罗地亚库纳
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "克罗地亚库纳" _
       )> _
    HRK = 39

    ''' <summary>
    ''' 肯尼亚先令
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "肯尼亚先令")> _
    KES = 40

    ''' <summary>
    ''' 科威特第纳尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "科威特第纳尔" _
       )> _
    KWD = 41

    ''' <summary>
    ''' 老挝基普
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "老挝基普")> _
    LAK = 42

    ''' <summary>
    ''' 拉脱维亚拉图
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "拉脱维亚拉图" _
       )> _
    LVL = 43

    ''' <summary>
    ''' 黎巴嫩镑
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "黎巴嫩镑")> _
    LBP = 44

    ''' <summary>
    ''' 林吉特
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "林吉特")> _
    MYR = 45

    ''' <summary>
    ''' 立陶宛立特
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "立陶宛立特")> _
    LTL = 46

    ''' <summary>
    ''' 卢布
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "卢布")> _
    RUB = 47

    ''' <summary>
    ''' 罗马尼亚新列伊
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "罗马尼亚新列伊" _
       )> _
    RON = 48

    ''' <summary>
    ''' 毛里求斯卢比
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "毛里求斯卢比" _
       )> _
    MUR = 49

    ''' <summary>
    ''' 蒙古图格里克
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "蒙古图格里克") _
    > _
    MNT = 50

    ''' <summary>
    ''' 孟加拉塔卡
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "孟加拉塔卡")> _
    BDT = 51

    ''' <summary>
    ''' 缅甸缅元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "缅甸缅元")> _
    BUK = 52

    ''' <summary>
    ''' 秘鲁新索尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "秘鲁新索尔")> _
    PEN = 53

    ''' <summary>
    ''' 摩洛哥迪拉姆
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "摩洛哥迪拉姆" _
       )> _
    MAD = 54

    ''' <summary>
    ''' 墨西哥比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "M$"), EnumExtension.DescriptionAttribute("CnName", "墨西哥比索" _
       )> _
    MXN = 55

    ''' <summary>
    ''' 南非兰特
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "南非兰特")> _
    ZAR = 56

    ''' <summary>
    ''' 挪威克朗
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "挪威克朗")> _
    NOK = 57

    ''' <summary>
    ''' 葡萄牙埃斯库多
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "葡萄牙埃斯库多" _
       )> _
    PTE = 58

    ''' <summary>
    ''' 瑞典克朗
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "瑞典克朗")> _
    SEK = 59

    ''' <summary>
    ''' 瑞士法郎
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "瑞士法郎")> _
    CHF = 60

    ''' <summary>
    ''' 沙特里亚尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "沙特里亚尔")> _
    SAR = 61

    ''' <summary>
    ''' 斯里兰卡卢比
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "斯里兰卡卢比" _
       )> _
    LKR = 62

    ''' <summary>
    ''' 索马里先令
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "索马里先令")> _
    SOS = 63

    ''' <summary>
    ''' 泰国铢
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "泰国铢")> _
    THB = 64

    ''' <summary>
    ''' 坦桑尼亚先令
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "坦桑尼亚先令" _
       )> _
    TZS = 65

    ''' <summary>
    ''' 卢森堡法郎
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "")> _
    LUF = 66

    ''' <summary>
    ''' 荷兰盾
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "荷兰盾")> _
    NLG = 67

    ''' <summary>
    ''' 菲律宾比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "₱"), EnumExtension.DescriptionAttribute("CnName", "菲律宾比索" _
       )> _
    PHP = 68

    ''' <summary>
    ''' 苏里南元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "")> _
    SUR = 69

    ''' <summary>
    ''' 韩元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "韩元")> _
    KRW = 70

    ''' <summary>
    ''' 阿尔及利亚第纳尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "阿尔及利亚第纳尔" _
       )> _
    DZD = 71

    ''' <summary>
    ''' 土耳其新里拉
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "土耳其新里拉" _
       )> _
    [TRY] = 72

    ''' <summary>
    ''' 突尼斯第纳尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "突尼斯第纳尔" _
       )> _
    TND = 73

    ''' <summary>
    ''' 危地马拉格查尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "危地马拉格查尔" _
       )> _
    GTQ = 74

    ''' <summary>
    ''' 委内瑞拉玻利瓦尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "委内瑞拉玻利瓦尔" _
       )> _
    VEB = 75

    ''' <summary>
    ''' 乌拉圭新比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "乌拉圭新比索") _
    > _
    UYU = 76

    ''' <summary>
    ''' 西班牙比塞塔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "西班牙比塞塔") _
    > _
    ESP = 77

    ''' <summary>
    ''' 希腊德拉克马
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "希腊德拉克马") _
    > _
    GRD = 78

    ''' <summary>
    ''' 新加坡元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "新加坡元")> _
    SGD = 79

    ''' <summary>
    ''' 新台币
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "NT$"), EnumExtension.DescriptionAttribute("CnName", "新台币")> _
    TWD = 80

    ''' <summary>
    ''' 新西兰元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "新西兰元")> _
    NZD = 81

    ''' <summary>
    ''' 匈牙利福林
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "匈牙利福林")> _
    HUF = 82

    ''' <summary>
    ''' 牙买加元
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "牙买加元")> _
    JMD = 83

    ''' <summary>
    ''' 意大利里拉
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "意大利里拉")> _
    ITL = 84

    ''' <summary>
    ''' 印度卢比
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "₹"), EnumExtension.DescriptionAttribute("CnName", "印度卢比")> _
    INR = 85

    ''' <summary>
    ''' 印尼盾
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "印尼盾")> _
    IDR = 86

    ''' <summary>
    ''' 以色列谢克尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "以色列谢克尔") _
    > _
    ILS = 87

    ''' <summary>
    ''' 约旦第纳尔
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "约旦第纳尔")> _
    JOD = 88

    ''' <summary>
    ''' 越南盾
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "₫"), EnumExtension.DescriptionAttribute("CnName", "越南盾")> _
    VND = 89

    ''' <summary>
    ''' 智利比索
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "智利比索")> _
    CLP = 90

    ''' <summary>
    ''' 白俄罗斯卢布
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       ""), EnumExtension.DescriptionAttribute("CnName", "白俄罗斯卢布") _
    > _
    BYR = 91

    ''' <summary>
    ''' 尼日利亚奈拉
    ''' </summary>
    <EnumExtension.DescriptionAttribute( _
       "₦"), EnumExtension.DescriptionAttribute("CnName", "尼日利亚奈拉")> _
    NGN = 92

End Enum


''' <summary>
''' 上传结果[点击添加]
''' </summary>
''' <remarks>[必须枚举]</remarks>
Public Enum UploadResult
    ''' <summary>
    ''' 未执行上传操作
    ''' </summary>
    <EnumExtension.DescriptionAttribute("未执行上传操作")> _
    Nop = 0
    ''' <summary>
    ''' 未知失败原因
    ''' </summary>
    <EnumExtension.DescriptionAttribute("未知原因导致上传失败")> _
    Unknow = 1
    ''' <summary>
    ''' 标题重复
    ''' </summary>
    <EnumExtension.DescriptionAttribute("标题重复")> _
    TitleRepetition = 2
    ''' <summary>
    ''' 标题为空
    ''' </summary>
    <EnumExtension.DescriptionAttribute("标题为空")> _
    TitleNull = 3
    ''' <summary>
    ''' 标题禁用词
    ''' </summary>
    <EnumExtension.DescriptionAttribute("标题出现违禁词")> _
    TitleProhibitedWords = 4
    ''' <summary>
    ''' 预处理失败原因:Val有附件但上传图片过程出现未成功上传的文件
    ''' </summary>
    <EnumExtension.DescriptionAttribute("图片上传失败")> _
    Image = 5
    ''' <summary>
    ''' 图片未下载
    ''' </summary>
    <EnumExtension.DescriptionAttribute("图片未下载")> _
    ImageNotFound = 6
    ''' <summary>
    ''' ImageDownLoading and the member after it carry a description attribute but no summary. Their
    ''' codes 7 and 8 sit between ImageNotFound (6) and ImageFormatError (9), so the image-related
    ''' results form the unbroken run 5 to 9. Every UploadResult member has exactly one unkeyed
    ''' description and no aliases, so a text lookup by value finds one message per code, unlike the
    ''' paired UnitEnum codes.
    ''' </summary>
    <EnumExtension.DescriptionAttribute("图片正在下载")> _
    ImageDownLoading = 7
    ''' <summary>
    ''' Code 8 is the failed-download result, kept apart from 9, whose description says the
    ''' downloaded image data could not be parsed. Because each number is written out, moving
    ''' members within the enum keeps their codes. Giving a new member a number already in use would
    ''' create an alias, as with US and USD.
    ''' </summary>
    <EnumExtension.DescriptionAttribute("图片下载失败")> _
    ImageDownLoadError = 8
    ''' <summary>
    ''' 图片错误
    ''' </summary>
    <EnumExtension.DescriptionAttribute("图片数据无法解析[下载出错]")> _
    ImageFormatError = 9
    ''' <summary>
    ''' 空间已满
    ''' </summary>
    <EnumExtension.DescriptionAttribute("用户后台空间已满")> _
    UnSize = 10
    ''' <summary>
    ''' 发生给定字段不正确，一般是水印，故事，标签，资料，地区关联，位置等原因
    ''' </summary>
    <EnumExtension.DescriptionAttribute("字段不合法")> _
    UnField = 11
    ''' <summary>
    ''' 未提交必要的测试，详见返回的提示信息
    ''' </summary>
    <EnumExtension.DescriptionAttribute("提交参数有误")> _
    UnParameter = 12
    ''' <summary>
    ''' 用户名错误，用户不存在等
    ''' </summary>
    <EnumExtension.DescriptionAttribute("用户名错误")> _
    UnUser = 13
    ''' <summary>
    ''' 密码校验失败
    ''' </summary>
    <EnumExtension.DescriptionAttribute("密码校验失败")> _
    UnPassword = 14
    ''' <summary>
    ''' 版本非最新
    ''' </summary>
    <EnumExtension.DescriptionAttribute("版本对接错误")> _
    UnVersion = 15
    ''' <summary>
    ''' 网络连接错误
    ''' </summary>
    <EnumExtension.DescriptionAttribute("网络异常")> _
    UnNet = 16
    ''' <summary>
    ''' 系统问题
    ''' </summary>
    <EnumExtension.DescriptionAttribute("数据解析出错")> _
    FailAnalysis = 17
    ''' <summary>
    ''' 上传成功
    ''' </summary>
    <EnumExtension.DescriptionAttribute("上传成功")> _
    Success = 18
End Enum
