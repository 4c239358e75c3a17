''' <summary>
''' 回帰分析の説明変数選択データグリッド。
''' </summary>
Public Class DataGridViewColSelectForRegression
    Inherits IconBase2.DataGridViewColSelect
End Class
