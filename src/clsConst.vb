Namespace Reports

    Public Class clsConst

        ''' <summary>
        ''' Access control type codes as the work database stores them in Control.ControlType.
        ''' </summary>
        Public Enum CREATE_TYPE
            acLabel = 100
            acBox = 101
            acImage = 103
            acCommandButton = 104
            acOptionButton = 105
            acCheckBox = 106
            acFrame = 107
            acTextBox = 109
            acListBox = 110
            acComboBox = 111
            acToggleButton = 122
            acTabPage = 124
        End Enum

    End Class

End Namespace
