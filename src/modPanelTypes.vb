''' <summary>
''' Declares a Friend enumeration that gives each panel model an explicit integer code, so the rest
''' of the assembly can refer to panels by name.
''' </summary>
Friend Module modPanelTypes
    ''' <summary>
    ''' Every member has an explicit value, so inserting or reordering members never renumbers the
    ''' others, and the codes rise in declaration order.
    ''' </summary>
    Enum ePanelType
        pnl9412 = 1
        pnl9112 = 2
        pnl7412 = 3
        pnl7212 = 4
        pnl5800 = 5
        pnl5900 = 6
        pnl7024 = 7
        pnl6412 = 8
        pnl8112G2 = 9
        pnl9400 = 10
        pnl8112E1 = 11
        pnl8112E = 12
        pnl8112F = 13
        pnl8112G = 14
        pnl8112G1 = 15
        pnl8112A = 16
        pnl9112B1 = 17
        pnl7212B1 = 18
        pnl7400 = 19
        pnl7512 = 20
        pnl2212 = 21
        pnl2112 = 22
        pnl2012 = 23
        pnl7240 = 24
        pnl7240_teltavio = 25
        pnl4412 = 26
        pnl3412 = 27
        pnl7220 = 28
        pnl7210 = 29
        pnl7240_spa = 30
        pnl7240_hun = 31
        pnl7240_uk = 32
        pnl7240_spa_2 = 33
        pnl7220_spa_2 = 34
        pnl7240_swe = 35
        pnl7240_nor = 36
        pnl9512G = 37
        pnl7512G = 38
        pnl7312G = 39
        pnl7240_aus = 40
        pnl7240_exp = 41
        pnl7240_csc = 42
        pnl7240_exp_v2 = 43
        pnl7240_swe_v2 = 44
        pnl7240_uk_v2 = 45
        pnl7220_exp_v2 = 46
        pnl7220_uk_v2 = 47
        ''' <summary>
        ''' No member has the value 48. Converting 48 to ePanelType still succeeds, but the result
        ''' matches no named member.
        ''' </summary>
        pnl9412GV2 = 49
        pnl7412GV2 = 50
        pnl7212GV2 = 51
        ' 5/26/2009 - new panel
        pnl7220_swe_v2 = 52
        ' 1/29/2010 - new panel
        pnlFPD_7024 = 53
        ' 11/16/2010 - new panel
        pnl7220_FRA_v2 = 54
        ''' <summary>
        ''' Values 57 and 58 are likewise unassigned, and the highest code is 59.
        ''' </summary>
        pnl7240_FRA_v2 = 55
        ' 5/16/2013 - new panel
        pnlEz200 = 56
        ' 7/26/2013 - New panel
        pnlEz300 = 59
    End Enum

End Module
