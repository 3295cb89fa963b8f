' Task source kinds, valued 0 to 3, each carrying a Description attribute.
Imports EnumExtension

Public Enum TaskMode
    <Description("列表页")> Amazon_List
    <Description("商家页")> Amazon_Shop
    <Description("导入[Asin]")> Amazon_ID
    <Description("导入[Url]")> Amazon_Url

End Enum
