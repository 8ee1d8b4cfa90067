Option Strict Off
Option Explicit On

''' <summary>
''' Holds the cancel flag shared with clsStart. initSet sets it True, and each cancel query
''' overwrites it with the predictor's answer.
''' </summary>
Module modCommon
    '------附録------
    'loadObject() で呼ばれる（判断は設定しない）
    'show()実行される前に呼ばれる（必要な情報を取寄せる）
    '  More InfoDataフォームのアイコン名だけを表示して終り
    '  ExeSetダイアログで実行、設定タブは作らなくて良い
    '  ExeSetダイアログでExeタブを作り、MoreInfoDataは表示
    '  ExeSetタブを作らない
    '実行optがあれば、実行タブを作り、MoreInfoDataには何も表示しない
    '  MoreInfoData にはなにも設定しない
    '啜拡張の仕方
    '       1. 標準入力端子の数を2 を 3にする
    '       2. 出力内容を増やす
    '            CurrentPj報二中志とおなじになる（option）
    '            ifoファイルの読み出し
    '          引数をもらう(myParentIconForParam)
    '            CurrentPj報一⇒それに相当するifoファイルを発見
    '            CurrentPj報一⇒それに相当するxtfファイル群を発見できる
    '         CurrentPj報二中志が設定されていれば、それに相当するものを、報一から抜き出す必要がある。
    '          ifoファイルが報一にある情報だけを利用
    '               （xtfファイルはない：予測だけの場合）
    '       3. 結果としてのミニアイコンはなにを表示するか
    '             それでよければ、変更は必要ない
    'モデル表示ダイアログを開く
    '   サーチ方法
    '    VdmNodeXXは当然サーチできない
    '  安全な方法は＊ALLとする。この場合のifoファイルは
    '    学習機、ファイル結合をコピーして作っておこう

    Public m_paramFormCancelIsPushed As Boolean
End Module
