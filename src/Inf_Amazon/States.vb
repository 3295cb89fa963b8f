' Item states, numbered consecutively from NoDeal = 1 to Suceess = 8.
Imports EnumExtension

Public Enum States
    <Description("未处理")> NoDeal = 1
    Submited
    GetResulting
    GetResulted
    Cleaning
    Cleaned
    Remove
    <Description("上传成功")> Suceess

End Enum
