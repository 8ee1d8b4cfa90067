''' <summary>
''' Values run 0 to 5 in declared order; reordering renumbers every member.
''' </summary>
Friend Enum SettingDgvColNames
    colBdColNames '列名称

    colBdColAttrCell '列元素类型
    WayHandleNACell '处理方式,选择处理或者删除
    ThresholdNACell '当处理方式为处理时有效,此列为范围门限,超过该门限即删除或者修改
    InterporateWayCell '插值类型,线性或者临近
    InterporateValCell '处理后应该改成的值,当修改插值类型时根据相应的插值参数得到
End Enum
