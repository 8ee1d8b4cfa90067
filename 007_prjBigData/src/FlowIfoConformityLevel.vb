''' <summary>
''' Members are numbered 0 to 3 in declared order; reordering renumbers them.
''' </summary>
Friend Enum FlowIfoConformityLevel
    CLOSE_CLOSE '温度,压力,FM,K,均关闭
    OPEN_CLOSE '温度,压力,FM,执行器A0100打开,K关闭
    OPEN_OPEN '温度,压力,FM,执行器完全打开
    CANCELL '温度,压力,FM,执行器完全关闭

End Enum
