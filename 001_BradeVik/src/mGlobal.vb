Option Explicit On
Option Strict On
''' <summary>
''' Every enum here starts at 1, so an unassigned variable of these types holds 0, which matches no
''' member. Test for 0 before using such a value.
''' </summary>
Public Module mGlobal
    '+++ VERSION INFO
    'Added WriteFileLogRec API
    'Added TraceLevel Checking
    'Changed GetErrString to .DescriptionDisp
    'Added Code to Rollback Transaction in gErrorReport when commit is being used.
	'Version 1.0.0.18 (30 Apr 2007)
	'Add to sub functions parameter Optional doesn't show error msg=false
	'Version 1.0.0.19 (24 May 2007)
	'gL_T_errmsg variable added errtable to get the error msg in multi language
	'Function gErrorReport and sub gSetSqlError, gSetSysError modified
	'Version 1.0.0.19
	'add property gL_R_control_rec.DateNth for year cut off and display setting
	'Version 1.0.0.20
	'change variable name gCn from MysqlCn,SqlCn,OleDbCn, gTr from MysqlTr,SqlTr,OleDbTr
	'in class cControlGet and cControlSet
	'Version 1.0.0.22
	'to display the language string in by using gD_CurrLangDispRow function
	'Add enum gE_ColumnStatus to check whether the column has been affected to restrict the update of particular field
	'Version 1.0.0.23
	'added function ExecDelete, ExecInsert, ExecUpdate,BlankToNull, NullToBlank, SymbolToBlank in mMisc to execute the respective sql 
	'and common to all class.
	'Version 1.0.0.24
	'added the language combobox changed event in frmMDIMain to overwrite the new language for the currency display string and refresh the current
	'form dispay language
	'Version 1.0.0.25
	'Change in MenuParentChildRec to add more field.
	'Customer Logo
	'Microsoft Word Function Change
	'Version 1.0.0.26 30 Jan 2009
	'Change in Report Setup Recordset which map different DBMS
	'Numeric Field containing Zero Value in GeneralReportSetup Display as Blank
	'Version 1.0.0.27 5th Oct 2009
	' cLangInitialize.vb Change in gInitNotUsed
	' modifyStatus property change
    'Version 1.0.0.28 22 March 2010
	'change the multilanguage code from flat record to header and detail
    '    Version 1.0.0.30	date 10 Aug 2011
    ' class cExcel Update
    ' class cExcelQuery Update

    Friend Const gsProgramId As String = "GENUT"

    ''' <summary>
    ''' This returns exactly what cLangInitialize.GetLangString returns for sStr. It adds no
    ''' fallback for missing text.
    ''' </summary>
    Friend Function GetLangString(ByVal sStr As String) As String
        Return cLangInitialize.GetLangString(sStr)
    End Function

    ''' <summary>
    ''' The values are explicit, 1 to 11. Keep the existing numbers when adding settings, because
    ''' any code that stores or compares the integer would otherwise pick up a different colour.
    ''' </summary>
    Enum EnumColorSettings
        AlternateOddRowColor = 1
        AlternateEvenRowColor = 2
        SelectionForeColor = 3
        SelectionBackColor = 4
        ReadOnlyColumnForeColor = 5
        ReadOnlyColumnBackColor = 6
        SortedColumnHeaderColor = 7
        UnSortedColumnHeaderColor = 8
        TextboxForeColor = 9
        TextboxBackColor = 10
        ValueChangedColor = 11
    End Enum

	' LookupType 1-Ingredient 2-Nutrient
    Enum EnumLookupType
        Ingredient = 1
        ''' <summary>
        ''' Nutrient is implicitly 2. Inserting a member above it would shift that number.
        ''' </summary>
        Nutrient
	End Enum

	''' <summary>
	''' The values are positional, from UserName = 1 to DisplayPageOptions = 6. New options belong
	''' at the end.
	''' </summary>
	Enum EnumReportSetupOptions
        UserName = 1
        HeaderInfo
        CustomerLogo
        HeaderFont
        DetailFont
        DisplayPageOptions
    End Enum

#Region " Excel "

    Enum Orientation
        xlLandscape = 1
        xlPortrait
    End Enum

    ''' <summary>
    ''' The values are positional, from 1 to 8. Reordering the members changes the number each
    ''' border maps to.
    ''' </summary>
    Enum RangeBorderIndex
        xlDiagonalDown = 1       'down diagonal                   
        xlDiagonalUp             'up diagonal
        xlEdgeBottom             'bottom
        xlEdgeLeft               'left
        xlEdgeRight              'right
        xlEdgeTop                'top
        xlInsideHorizontal       'interior horizontal borders
        xlInsideVertical         'interior vertical borders
    End Enum

    ''' <summary>
    ''' Members run in alphabetical order and take 1 to 20 by position, so xlPatternVertical is 20.
    ''' Adding a member in alphabetical order would renumber every member after it.
    ''' </summary>
    Enum RangeBorderPattern
        xlPatternAutomatic = 1   'Automatic color.
        xlPatternChecker         'Checkerboard.
        xlPatternCrissCross      'Criss-cross.
        xlPatternDown            'Dark shading going down from left to right.
        xlPatternGray16          'Gray 16%.
        xlPatternGray25          'Gray 25%.
        xlPatternGray50          'Gray 50%.
        xlPatternGray75          'Gray 75%.
        xlPatternGray8           'Gray 8%.
        xlPatternGrid            'Grid.
        xlPatternHorizontal      'Horizontal.
        xlPatternLightDown       'Light shading going down from left to right.
        xlPatternLightHorizontal 'Light horizontal.
        xlPatternLightUp         'Light shading going up from left to right.
        xlPatternLightVertical   'Light vertical.
        xlPatternNone            'None.
        xlPatternSemiGray75      'Semi gray75.
        xlPatternSolid           'Solid.
        xlPatternUp              'Dark shading going up from left to right.
        xlPatternVertical        'Vertical.
    End Enum

    ''' <summary>
    ''' The values are positional, so xlSlantDastDot is 8. Add new styles after it.
    ''' </summary>
    Enum RangeBorderStyle
        xlContinuous = 1         'Continuous line.
        xlDash                   'Dashed line.
        xlDashDot                'Alternating dashes and dots.
        xlDashDotDot             'Dash followed by two dots.
        xlDot                    'Dotted line.
        xlDouble                 'Double line.
        xlStyleNone              'No line.
        xlSlantDastDot           'Slanted dashed line.
    End Enum

    Enum RangeBorderWeight
        xlHairline = 1
        xlMedium
        xlThin
        xlThick
    End Enum

    Enum RangeHzAlignment
        xlHzLeft = 1
        xlHzRight
        xlHzCenter
    End Enum

    Enum RangeVrAlignment
        xlVrLeft = 1
        xlVrRight
        xlVrCenter
        xlVrTop
        xlVrBottom
    End Enum

#End Region

End Module
