' Tipi comuni: stili cartella, anagrafiche, livelli rubrica, lingue

Public Class styl
    Enum FolderStyle
        Required = 1
    End Enum
End Class

Public Class db
    ''' <summary>
    ''' Registry types of mMain.GetTbl/GetSQL; a negative value asks for deleted rows, so 0 is unused.
    ''' The event types stay contiguous from ev_cat to ev_snt and from evlg to evtsk.
    ''' </summary>
    Enum Anagrafiche
        rubrica = 1
        rubrica_idr
        rubrica_sys
        impianti
        att
        eolgroup
        rpt
        mdm
        txt
        obj
        obj_map
        obj_sts
        obj_cmd
        obj_sty
        pnl
        pnl_obj
        tbl
        tblcalc
        ev
        ev_cat
        ev_target
        ev_tms
        ev_col
        ev_cls
        ev_dsc
        ev_snt
        evlg
        evAtt
        evsm
        evtsk
    End Enum
End Class

Public Enum eRubricaLevel
    oper = 0
    sys = 9
End Enum

Public Class LingueSW
    Public Const ITA As String = "it"
    Public Const ENG As String = "en"
End Class
