' The enumerations the controls and forms take their settings from. Where the files use two
' names for one setting, both names stand for the same value.
Namespace ConstantsAndStructures
    Public NotInheritable Class TELTANOREnumerations

        ''' <summary>Where a control places its caption label: 0 left, 1 right, 2 above, 3 below.</summary>
        Public Enum TELTANORCaptionlabelPosition
            teltanorLabelLeftOfCntrol = 0
            teltanorLabelRightOfCntrol = 1
            teltanorLabelAboveOfCntrol = 2
            teltanorLabelBelowOfCntrol = 3
            Left = 0
            Right = 1
            Above = 2
            below = 3
            Automatic = 4
        End Enum

        ''' <summary>How a control grows to show its longest item. None (0) leaves it as it is.</summary>
        Public Enum TELTANORControlGrowToFitSpecs
            teltanorControlGrowToFitSpecsNone = 0
            None = 0
            teltanorControlGrowOverAssociateLabel = 1
            teltanorControlGrowHideAssociateLabel = 2
        End Enum

        Public Enum TELTANORComboType
            General = 0
        End Enum

        Public Enum TELTANORDatePickerStyle
            ClassicStyle = 0
            XPStyle = 1
        End Enum

        ''' <summary>What the date picker does with a typed date that does not parse.</summary>
        Public Enum TELTANORDateOnErrorSpecs
            BadDateNoOverwrite = 0
            BadDateToBlank = 1
            BadDateToToday = 2
            BadDateExcept = 3
        End Enum

        Public Enum TELTANORDateTimeFormat
            MM_DD_YYYY = 0
            DD_MM_YY = 1
            MM_DD_YY = 2
            yy_MM_dd = 3
            yyyy_MM_dd = 4
        End Enum

        ''' <summary>What a text box accepts.</summary>
        Public Enum TELTANORTextSpec
            General = 0
            AnyCharacter = 1
            [DATE] = 2
            [INTEGER] = 3
            NUMERIC = 4
            CURRENCY = 5
        End Enum

    End Class
End Namespace
