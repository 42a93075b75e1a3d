''' <summary>
''' Row indices for aero, power and acoustic inputs and results; eRAero's last four members reuse
''' the values of its first four.
''' </summary>
Friend Enum eIAero
    V_pr
    A
    H1
    L
    X
    Discharge
End Enum

Friend Enum eIPower
    Dist_Z
    t_pr
    t_wv
    V_wT_wr
    t_r
    t_an
    phi
End Enum

Friend Enum eRAero
    v_H1
    dt_H1
    v_L
    dt_L
    PenetrationDepth
    VH1 = v_H1
    DTH1 = dt_H1
    VL = v_L
    DTL = dt_L
End Enum

Friend Enum eRPower
    Q_ges
    Q_sec
    dP_w
    dt_wV_w
    t_tau
End Enum

Friend Enum eRAcoustic
    dP
    L_wa
    L_WNC
End Enum
