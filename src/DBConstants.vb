''' <summary>
''' Named codes for the values that Database and MenuForm hold. A Module, so each enum is also
''' reached without the DBConstants prefix.
''' </summary>
Public Module DBConstants

    ''' <summary>Equipment codes as the load, drop and alias flows test them.</summary>
    Public Enum EquipmentType
        Stationary = Database.STATIONARY
        MobileDrop = Database.DELIVERY
        Mixer = Database.STATIONARY
        Scale = Database.WEIGHSCALE
    End Enum

    ''' <summary>Equipment codes as the alias set-up lists them.</summary>
    Public Enum EquipmentTypes
        UtilityTruck = Database.MOBILE
        Mixer = Database.STATIONARY
        StationaryEquipment = Database.DELIVERY
    End Enum

    ''' <summary>Equipment codes as the load scripter tests them.</summary>
    Public Enum EquipTypes
        Stationary = Database.DELIVERY
        Grinder = Database.STATIONARY
        Accumulator = Database.MOBILE
    End Enum

    Public Enum AdjustMethod
        DryMatter = Database.DM_HEAD_ADJUST
        AsFed = Database.AF_HEAD_ADJUST
        PenCount = Database.AF_TOTAL_ADJUST
    End Enum

    Public Enum AdjustmentMethods
        DryMatter = Database.DM_HEAD_ADJUST
        AsFed = Database.AF_HEAD_ADJUST
        Total = Database.AF_TOTAL_ADJUST
    End Enum

    Public Enum DateFormatCodes
        mm_slash_dd_slash_yy = Database.US_DATE
        dd_slash_mm_slash_yy = Database.EU_DATE
        yy_slash_mm_slash_dd = Database.CHINA_DATE
    End Enum

    Public Enum TermCodes
        usermessage = 218
    End Enum

    Public Enum StatusType
        UserStatus = 1
        EquipmentStatus = 2
    End Enum

    Public Enum MenuType
        MixMenu = MenuForm.MixMenu
        AdjustmentMenu = MenuForm.AdjustmentMenu
    End Enum

End Module
