' Declares the form's nested types: a structure pairing a code with a row index, and enums that
' number the displayed sheets, the form's modes and the column positions of two grids.
Imports System.ComponentModel
Imports GrapeCity.Win.Editors

Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    Public Structure hjoCheck
        Public Code As String
        Public rowIdx As Integer

        ''' <summary>
        ''' A new structure holds Nothing and 0, so call this first; rowIdx becomes -1, which no
        ''' zero-based row index can equal.
        ''' </summary>
        Public Sub Initialize()
            Code = ""
            rowIdx = -1
        End Sub
    End Structure

    ''' <summary>表示中のシート（spdMaster のシート番号、m_bnrRad の添字）</summary>
    Private Enum SheetKind
        Division = 0                            '事業所
        Buka = 1                                '部課
        Tanto = 2                               '担当者
    End Enum

    ''' <summary>
    ''' Members take implicit values 0, 1 and 2 in declaration order.
    ''' </summary>
    Private Enum MyMode
        Init                            'ÇªÇÃëº(Ç±ÇÃâÊñ É}ÉXÉ^èàóùÉ\Å[ÉX)
        ItiranChanged                             '≈‹➤“•∫⁄≤ΩÃﬂçXêV
        InitErr                                   '¡Ô√ﬁ™∏ÿºÆ›ÅÁêÊì™ÇŒÇÎÇ‘
    End Enum

    Public Enum enmColBk
        HenkoFlg = 0            '0:ïœçXÉtÉâÉO
        DelBtn                  '1:éÊè¡
        BusinessCode            '2:éñã∆ÉR[Éh
        BusinessRemarks         '3:éñã∆å™é¶ñº
        Code                    '4:ã‚çsÉRÅ[Éh
        Name                    '5:ã‚çsñº
        Remarks                 '6:ã‚çsåÀé¶ñº
        AccountingDepartment    '7:íÍéRÇ‰Ç≈ïîñÂ
        ApproverDepartmentIndex '8:ïÅã≥ïîñÂÇ¡ÇøÇÂÇﬁïîñÂ
        DaijinBmn               '9:ë„êUï\é¶ópïîñÂ
        RegistrationDate        '10:ìoò^îNåéì˙
        MaintenanceDate         '11:çXêVîNåéì˙
        Inpman                  '12:ìòóÕé“
        Cnter                   '13:ÉJÉEÉìÉ^
    End Enum

    ''' <summary>
    ''' Columns 0 and 1 match enmColBk; PrintMoji1 to PrintMoji5 take implicit values 5 to 9, so
    ''' RegistrationDate lands on 10 and inserting a member shifts every later column.
    ''' </summary>
    Public Enum enmColJg
        HenkoFlg = 0            '0:ïœçXÉtÉâÉO
        DelBtn                  '1:éÊè¡
        Code                    '2:éñã∆ÉR[Éh
        Name                    '3:éñã∆ñº
        Remarks                 '4:éñã∆å™é¶ñº
        PrintMoji1
        PrintMoji2
        PrintMoji3
        PrintMoji4
        PrintMoji5
        RegistrationDate        '10:ìoò^îNåéì˙
        MaintenanceDate         '11:çXêVîNåéì˙
        Inpman                  '12:ìòóÕé“
        Cnter                   '13:ÉJÉEÉìÉ^
    End Enum

End Class
