''' <summary>
''' Values follow declaration order, PrimaryY = 0. ChartAxis takes Id from the library axis id
''' and compares the two, so reordering changes which library axis each name refers to.
''' </summary>
Public Enum StandardAxis
    PrimaryY      '第1次値軸(第1Y軸)
    SecondaryY    '第2次値軸(第2Y軸)
    PrimaryX      '第1関数軸(第1X軸)
    SecondaryX    '第2関数軸(第2X軸)
    Depth         'Z軸
    Radar         'レーダー軸
    Polar         '極座標軸
End Enum

''' <summary>
''' Values follow declaration order from Bar = 0. Last stays after the real types and equals 16.
''' </summary>
Public Enum ChartType

    'チャートタイプ			         | Y     Y2    X     X2    Z    Rd    Pr
    '1234567890123456789012345|1234567890123456789
    'ニュートラルチャートフォーマット(NeutralChartWizard)にて"XYZ"で統一する場合
    '|<Y>yのとき各軸の値を参照する<Z>zのとき各軸の値を参照する　<X>xのとき各軸の値を参照する
    '<>|<y>yyyのとき列方向の指定列を参照する<z>zzzのとき列方向の指定列を参照する<x>xxxのとき列方向の指定列を参照する
    '<Y1-Y2v>v=0:始値値終値、v=1:終値<<始値Y1-終値Y2v>
    '<Y><y>行指定<Y1><Y2>第１行指定,第２行指定
    '<始値Y1-終値Y2v>v=0:始値値終値、v=1:終値

    'チャート関数(TChartType)		   | エラーバーを出す場合はエラー軸を参照して書く
    '|<Y1-Y2v>v=0:始値値終値、v=1:終値<<始値Y1-終値Y2v>
    '1.棒グラフ(Bar)	               | <>         <>    <>    <>   <>
    '　積上棒グラフ(BarＩ）          | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　100%積上棒グラフ(BarJ）       | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　棒グラフ(BarP)                | <>         <>    <>    <>   <>
    '　積上棒グラフ(BarQ)            | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　100%積上棒グラフ(BarR)        | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　散布図バブルグラフ(Bubble)    | <>         <>    <>    <>   <>
    '　バブルチャート(BubbleZ)      | <Y>         <>   <X>   <>   <Z>
    '　トルネードチャート(Tornado)　| <Y>         <>   <X>   <>   <Z>
    '　(マーカ由来)株価チャート(Stock)<始値Y1-終値Y2v>     <>   <>   <>
    '　(バー由来)株価チャート(StockB)<始値Y1-終値Y2v>    <>   <>   <>
    '2.関数グラフ(Function)		       | <>         <>    <>    <>   <>
    '　積上関数グラフ(FunctionI)     | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　100%積上関数グラフ(FunctionJ) | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　領域グラフ(Area)              | <>         <>    <>    <>   <>
    '　領域グラフ(AreaP)             | <>         <>    <>    <>   <>
    '　領域グラフ(AreaQ)             | <>         <>    <>    <>   <>
    '　領域グラフ(AreaR)             | <>         <>    <>    <>   <>
    '　(バー由来)領域グラフ(AreaR変則)| <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　散布図バブルグラフ(Marker)    | <>         <>    <>    <>   <>
    '　マーカ(直線)由来バブル(Bubble)| <>         <>    <>    <>   <>
    '　極座標関数(Polar)             | <> <Y2>    <X>   <X2>  <Z>     <Pr>
    '　積上極座標関数(PolarI)        | <> <Y2>    <X>   <X2>  <Z>     <Pr>
    '　100%積上極座標関数(PolarJ)    | <> <Y2>    <X>   <X2>  <Z>     <Pr>
    '　レーダーチャート(RadarT)      | <>         <>    <>    <>    <Rd>
    '　レーダーチャート(Radar)       | <>         <>    <>    <>    <Rd>
    '　レーダーチャート(RadarU)      | <>         <>    <>    <>    <Rd>
    '　レーダーチャート(RadarV)      | <>         <>    <>    <>    <Rd>
    '　散布図マーカーグラフ(Marker)  | <>         <>    <X>   <>   <Z>    <Pr>
    '　散布図関数グラフ(FunctionX)   | <>         <>    <X>   <>   <Z>    <Pr>
    '3.積上棒グラフ(BarI)           | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '4.100%積上棒グラフ(BarJ)       | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '5.積上関数グラフ(FunctionI)    | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '6.100%積上関数グラフ(FunctionJ)| <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '7.領域グラフ(Area) (AreaP)      | <>         <>    <>    <>   <>
    '　積上領域グラフ(AreaQ)         | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　100%積上領域グラフ(AreaR)     | <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '　(バー由来)領域グラフ(AreaR変則)| <>         <>    <>    <>   <>
    '                                 |X軸スタック表示<>       <>   <>
    '※Marker散布図バブルグラフ(Bubble)

    '8.レーダーチャート(RadarT)     |      <>    <>    <>   <>   <Rd>
    '　レーダーチャート(Radar)      |      <>    <>    <>   <>   <Rd>
    '　レーダーチャート(RadarU)     |      <>    <>    <>   <>   <Rd>
    '　レーダーチャート(RadarV)     |      <>    <>    <>   <>   <Rd>
    '　散布図マーカーグラフ(Marker) |      <>    <X>   <>   <Z>   <Pr>
    '　散布図関数グラフ(FunctionXY)|      <>    <X>   <>   <Z>   <Pr>
    '9.極座標マーカーグラフ         | <>    <Y2>  <X>   <X2>  <Z>  <Pr>
    '　極座標関数グラフ             | <>    <Y2>  <X>   <X2>  <Z>  <Pr>
    '　積上極座標関数グラフ         | <>    <Y2>  <X>   <X2>  <Z>  <Pr>
    '　100%積上極座標関数グラフ     | <>    <Y2>  <X>   <X2>  <Z>  <Pr>
    '
    '10.散布図(Point)               | <>    <Y2>  <X>   <X2> <Z> 	  <Pr>
    '　2Dバブルグラフ(Bubble)       | <>    <Y2>  <X>   <>   <Z>     <Pr>
    '11.3Dバブルグラフ(BubbleZ)     | <Y>   <Y2>  <X>   <X2> <Z> 	  <Pr>
    '　散布図バブルグラフ(Marker)   | <>    <Y2>  <X>   <X2> <Z> 	  <Pr>
    '　マーカ(直線)由来のバブルグラフ(Bubble)| <>    <Y2>  <X>   <X2> <Z> 	 <Pr>
    '12.(バー由来)株価チャート(StockB)
    '　始値-終値: <始値Y1><終値Y2>	  <X>   <X2> <Z> 	  <Pr>
    '13.(マーカ由来)株価チャート(Stock)
    '　高値-安値: <Y>		 <X>   <X2> <Z>   <Pr>
    '　始値-終値: <Y1><Y2>		<X>   <X2> <Z>   <Pr>
    '14.極座標関数グラフ           |      <Y2>   <>      <X2> <Z>   <Pr>
    '　積上極座標関数グラフ	       |      <Y2>   <>      <X2> <Z>   <Pr>
    '　100%積上極座標関数グラフ	   | <>    <Y2>    <>      <X2> <Z>   <Pr>
    '　レーダーチャートグラフ	       |      <>             <X2> <Z>   <Pr>

    Bar             '棒グラフ
    FloatBar        '浮き棒グラフ
    Line            '線グラフ
    Area            '面グラフ
    Point           '散布図グラフ
    Bubble          '散布図バブルグラフ
    Stock           '株価グラフ
    HighLow         'ハイローグラフ
    Pie             '円グラフ
    Polar           '極座標グラフ
    Radar           'レーダーグラフ
    Histgram        'ヒストグラム
    HistBubble      'ヒストグラムバブルグラフ
    CountBar        '集計棒グラフ
    Box             '箱ひげ図グラフ
    Surface         '3Dサーフェスグラフ
    ''' <summary>
    ''' Keep as the final member.
    ''' </summary>
    Last            '最後

End Enum
#Region "Markerのスタイル"
''' <summary>
''' Each value is taken from PointType, so both enums number 0..10 alike. A member added to one
''' must be added to the other.
''' </summary>
Public Enum MarkerStyle As Integer
    Bar = PointType.Bar
    Cylinder = PointType.Cylinder
    Cone = PointType.Cone
    InvertedCone = PointType.InvertedCone
    Pyramid = PointType.Pyramid
    InvertedPyramid = PointType.InvertedPyramid
    Sphere = PointType.Sphere
    Ellipse = PointType.Ellipse
    Cross = PointType.Cross
    DiagonalCross = PointType.DiagonalCross
    Star = PointType.Star
End Enum
Public Enum PointType As Integer
    Bar
    Cylinder
    Cone
    InvertedCone
    Pyramid
    InvertedPyramid
    Sphere
    Ellipse
    Cross
    DiagonalCross
    Star
End Enum
#End Region
#Region "棒グラフのバーの形"
Public Enum BarType
    Bar                 '立方体
    Cylinder            '円柱
    Cone                '円錐
    InvertedCone        '逆円錐
    Ellipsoid           '楕円球
    Pyramid             '四角錐
    InvertedPyramid     '逆四角錐
    SmoothEdgeBar       '角面取立方体
    CutEdgeBar          '角丸立方体
End Enum
#End Region
#Region "ヒストグラムのブロック描画タイプ"
Public Enum BlockDrawMode
    Normal              '通常
    MultiBlock          '複合
End Enum
#End Region
#Region "Lineの柄の種類"
''' <summary>
''' Same names as BorderPattern in a different order. Solid is 4 here but 0 in BorderPattern, so
''' converting by number between them mixes the patterns.
''' </summary>
Public Enum LinePattern As Integer
    Dash
    DashDot
    DashDotDot
    Dot
    Solid '実線
End Enum
#End Region
#Region "Borderの柄の種類"
Public Enum BorderPattern As Integer
    Solid               '実線
    Dot                 '点線
    Dash                '一点破線
    DashDot             '二点破線
    DashDotDot          '三点破線
End Enum
#End Region
#Region "光源の位置"
Public Enum LightScheme As Integer
    SoftTopRight        '右上奥
    ShinyTopRight       '右上手前
    MetallicLustre      '左上奥
    None
End Enum
#End Region
#Region "線グラフの種類"
Public Enum LineType
    Line                '折れ線
    Tape                'テープ
    Tube                'チューブ
    Ellipsoid           '楕円球
End Enum
#End Region
#Region "棒グラフまたは関数グラフの系列間の関係"
Public Enum MultiBarMode
    Series              '部分グラフ
    Clustered           '複合グラフ
    Stacked             '積上グラフ
    StackedPercent      '100%積上げグラフ
End Enum

Public Enum MultiLineMode
    Series              '部分グラフ
    Overlaped           '重ね合せグラフ
    Stacked             '積上グラフ
    StackedPercent      '100%積上げグラフ
End Enum

Public Enum MultiAreaMode
    Series              '部分グラフ
    Cluster             '重ね合せグラフ
    Stacked             '積上げグラフ
    StackedPercent      '100%積上げグラフ
End Enum
#End Region
#Region "極座標関数グラフのグラフネーム"
Public Enum PolarType
    Line                '線グラフ
    FilledArea          '面グラフ
End Enum
#End Region
#Region "1、2値データ;Polarの場合の描画方針"
Public Enum ProjectionType
    Perspective         '放射状配置
    Orthogonal          '円状配置
End Enum
#End Region
#Region "レーダーチャートのグラフネーム"
Public Enum RadarType
    Line                '線グラフ
    FilledArea          '面グラフ
End Enum
#End Region
#Region "サーフェス図のタイプ"
Public Enum SurfaceFrameStyle
    None                'なし
    Mesh                '網目
    Contour             '等高線
    MeshContour         '網目等高線
    Dots                '点
End Enum
Public Enum SurfaceColorStyle
    Thermography        'サーモグラフィー
    Custom              'カスタム
End Enum
#End Region

#Region "軸の種類"
''' <summary>
''' Dimension is 0, the default of an uninitialised value. ChartAxis starts at Numeric through
''' its field initialiser and DefaultValue.
''' </summary>
Public Enum ChartAxisType As Integer
    Dimension           '次元軸
    Numeric             '数値軸
    Logarithmic         '対数軸
    DateTime            '時間軸
End Enum
''' <summary>
''' Floor is set to 4 explicitly, so Radar that follows it is 5.
''' </summary>
Public Enum WallType As Integer
    Left
    Back
    Floor = 4
    Radar
End Enum
''' <summary>
''' Chart2D and Chart3D equal their number of dimensions. None is 0.
''' </summary>
Public Enum ChartDimension As Integer
    None                'データなし
    Chart2D = 2         '2Dグラフ
    Chart3D = 3         '3Dグラフ
End Enum
Public Enum ChartMouseMode
    None                '何もしない
    DataSelect          'データ選択
    DataZoom            '描画範囲の選択
    Zoom                'ズーム
    Offset              '移動
    TrackBall           '立ち上がり線表示
    LegendMove          '凡例移動
    ContextMenu         'コンテキストメニュー
    CursorMode          'カーソル値表示
End Enum
''' <summary>
''' ChartAxis assigns this value to the library's AxisStyle as a number, so declaration order
''' decides which library style is used.
''' </summary>
Public Enum ChartAxisStyle As Integer
    Line                'なし
    Bar                 '台形
    Tube                'チューブ
End Enum
''' <summary>
''' Passed to the library's ValueFormat.Format as a number. Reordering changes the format shown,
''' and saved names may then load as a different format.
''' </summary>
Public Enum ChartAxisTextFormat As Integer
    CustomNumber        '指定数値表示形式
    CustomDateTime      '時間表示
    DefaultFormat       'デフォルト（.Net Framework の1000の位で改行する数値)
    Currency            '金額表示
    Scientific          '指数表示
    Percentage          '％表示
    DateOnly            '日付表示
    LongDate            '日時表示(時分秒)
    Time                '時間表示
    DateTime            '日付+時間
End Enum
''' <summary>
''' Passed to SetPredefinedTextLayout as a number, so declaration order picks the library
''' layout.
''' </summary>
Public Enum ChartAxisTextLayout As Integer
    Horizontal          '水平
    Vertical            '垂直
    TiltedAscending     '斜め(上向き)
    TiltedDescending    '斜め(下向き)
    Staggered2          '交互（２行）
    Staggered3          '交互（３行）
    Axis                '軸に沿う
End Enum
''' <summary>
''' When ChartAxis places axis titles, any value other than Vertical or HorizontalLeft is
''' treated as HorizontalRight.
''' </summary>
Public Enum PredefinedChartStyle As Integer
    Vertical            '縦
    HorizontalLeft      '横:左
    HorizontalRight     '横:右
    ParallelAxis        '平行軸
End Enum
#End Region

#Region "株価データ"
Public Enum StockType
    Bar
    Stick
End Enum
#End Region
#Region "データラベルの設定"
Public Enum DataLabelLocation
    Top
    Center
    Bottom
End Enum
Public Enum DataLabelFormat
    Value_and_Label
    Value
    Label
End Enum
#End Region

#Region "Format"
Public Enum HistType
    UseBlockNum
    UseInterval
End Enum
Public Enum PieType
    Pie                 '円グラフ
    Torus               'リング
    SmoothEdgePie       '面包もどき
End Enum

''' <summary>
''' Same members in the same order as PieType, so values map one to one.
''' </summary>
Public Enum PieStyle
    Pie                 '円グラフ
    Torus               'リング
    SmoothEdgePie       '面包もどき
End Enum
#End Region

#Region "Custom Property"
''' <summary>
''' XML form: Key and Type as attributes, Value as the element text. All three are kept as
''' strings.
''' </summary>
<Serializable()> _
  Public Structure HashItem
    <System.Xml.Serialization.XmlAttribute("Key")> Public Key As String
    <System.Xml.Serialization.XmlAttribute("Type")> Public Type As String
    <System.Xml.Serialization.XmlText()> Public Value As String
End Structure
#End Region
