namespace Draterio.Windows.Forms.v1.EntryLib {

    /// <summary>
    /// Defines the display mode of a control.
    /// </summary>
    public enum ButtonStyles {
        /// <summary>
        /// A standard push button will be displayed.
        /// </summary>
        Standard,
        /// <summary>
        /// A drop-down button will be displayed.
        /// </summary>
        DropDown,
        /// <summary>
        /// A drop-down push button will be displayed. 
        /// Clicking the button will raise the ButtonClick event.
        /// Clicking the down arrow will open the drop-down button's menu.
        /// </summary>
        DropDownButton
    }

    /// <summary>
    /// Defines the different visual styles supported by the KScrollBar.
    /// </summary>
    public enum ButtonVisualStyles {
        /// <summary>
        /// (Default) Drawn by the KScrollBar control in the style set by the VisualStyle Property
        /// </summary>
        Custom,
        /// <summary>
        /// Drawn by the operating system in the visual style of the operating system.
        /// </summary>
        System,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2003 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2003,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2007 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2007,
        /// <summary>
        /// Drawn by the KScrollBar control in the ToolBar style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        ToolBar,
        /// <summary>
        /// The default style, the same as Custom.
        /// </summary>
        Default = Custom
    }

    /// <summary>
    /// Specifies the visual style of the Calculator Formated button appearance.
    /// </summary>
    public enum CalculatorButtonVisualStyles {
        /// <summary>
        /// Drawn by the operating system in the visual style of the operating system.
        /// </summary>
        System,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2003 style.
        /// </summary>
        Office2003,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2007 style.
        /// </summary>
        Office2007
    }

    /// <summary>
    /// Specifies the visual style of the Calendar Formated button appearance.
    /// </summary>
    public enum CalendarButtonVisualStyles {
        /// <summary>
        /// Drawn by the operating system in the visual style of the operating system.
        /// </summary>
        System,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2003 style.
        /// </summary>
        Office2003,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2007 style.
        /// </summary>
        Office2007
    }

    /// <summary>
    /// Specifies the case of characters in an EditBox.
    /// </summary>
    public enum CharacterCasing {
        /// <summary>
        /// the case of characters is not modified. This is the default.
        /// </summary>
        Normal, 
        /// <summary>
        /// the case of characters is modified to to have them startup with a capital letter, and continue with lower case.
        /// </summary>
        Proper, 
        /// <summary>
        /// the case of characters is modified to uppercase.
        /// </summary>
        Upper,  
        /// <summary>
        /// the case of characters is modified to lowercase.
        /// </summary>
        Lower,  
    };

    /// <summary>
    /// Defines the different visual styles supported by the KScrollBar.
    /// </summary>
    public enum CheckBoxVisualStyles {
        /// <summary>
        /// (Default) Drawn by the KCheckBox control in the style set by the VisualStyle Property
        /// </summary>
        Custom,
        /// <summary>
        /// Drawn in the Office2003 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2003,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2007 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2007,
        /// <summary>
        /// Drawn by the KScrollBar control in the Button style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Button
    }

    /// <summary>
    /// Specifies on how to show grid's cells.
    /// </summary>
    public enum DataGridViewVisualStyles {
        /// <summary>
        /// Drawn by the operating system in the visual style of the operating system.
        /// </summary>
        Standard,
        /// <summary>
        /// (Default) The style used in the grid is defined in the elments style of the grid.
        /// </summary>
        Custom,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2003 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2003,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2007 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2007
    };

    /// <summary>
    /// Specifies how to enter fields in a timeBox.
    /// </summary>
    public enum DateTimeEntryTypes {
        /// <summary>
        /// You can navigate in it. When you type in, your text will overwrite the existing one at the current index.
        /// </summary>
        Free,  
        /// <summary>
        /// You cannot edit text in it. When you select a section, you can type in an appropriate amount of numbers that will replace the selected section.
        /// </summary>
        Masked
    };

    /// <summary>
    /// Specifies on how to show dates and times.
    /// </summary>
    public enum DateTimeFormatTypes {
        /// <summary>
        /// The date will be formatted according to the Windows short date format setting. This is the default.
        /// </summary>
        ShortDate, 
        /// <summary>
        /// The date will be formatted according to the Windows long date format setting.
        /// </summary>
        LongDate, 
        /// <summary>
        /// The time will be formatted according to the Windows short time format setting.
        /// </summary>
        ShortTime, 
        /// <summary>
        /// The time will be formatted according to the Windows long time format setting.
        /// </summary>
        LongTime, 
        /// <summary>
        /// The date and time will be formatted according to the Windows short date and time format setting.
        /// </summary>
        ShortDateTime, 
        /// <summary>
        /// The date and time will be formatted according to the Windows long date and time format setting.
        /// </summary>
        LongDateTime 
    };

    /// <summary>
    /// Defines the DayOfWeek name abbreviation.
    /// </summary>
    public enum DayOfWeekAbbreviations { 
        /// <summary>
        /// the first letter of the name of each day of the week
        /// </summary>
        UseFirstLetter, 
        /// <summary>
        /// the culture-specific TextInfo.AbbreviatedDayNames name of the week
        /// </summary>
        UseAbbreviatedName, 
    };

    /// <summary>
    /// Defines the display mode of a control.
    /// </summary>
    public enum DisplayTypes {
        /// <summary>
        /// Displays only text.
        /// </summary>
        Text,
        /// <summary>
        /// Displays text and Icon.
        /// </summary>
        TextAndImage
    };

    /// <summary>
    /// Defines the gradient fading to apply on Divider borders.
    /// </summary>
    public enum DividerFadeStyles { 
        /// <summary>
        /// Not effect.
        /// </summary>
        None, 
        /// <summary>
        /// The fading will be applied on right or bottom sides.
        /// </summary>
        ForwardSide, 
        /// <summary>
        /// The fading will be applied on left or top sides.
        /// </summary>
        BackwardSide, 
        /// <summary>
        /// The fading will be applied on both top-left sides and bottom-right sides.
        /// </summary>
        Center  
    };

    /// <summary>
    /// Defines the orientation of Divider control.
    /// </summary>
    public enum DividerOrientations { 
        /// <summary>
        /// This defines a Horizontal Divider.
        /// </summary>
        Horizontal,
        /// <summary>
        /// This defines a Vertical Divider.
        /// </summary>
        Vertical 
    };

    /// <summary>
    /// Specifies the style of drop-down combo box in a KComboEdit.
    /// </summary>
    public enum DropDownStyles {
        /// <summary>
        /// he text portion is editable. The user must click the arrow button to display the list portion.
        /// </summary>
        DropDown, 
        /// <summary>
        /// he current selection in the list is displayed. The user must click the arrow button to display the list portion.
        /// </summary>
        DropDownList, 
    };

    /// <summary>
    /// KComboBox constructs Buttons.
    /// </summary>
    public enum ELComboBoxButtonTypes
    {
        /// <summary>
        /// ClickButtonValue passed one time.
        /// </summary>
        DropDown = 1,
        /// <summary>
        /// Ignores ClickButtonValue, but passes Down or Up once.
        /// </summary>
        Spin = 2,
    };

    /// <summary>
    /// Specifies the behavior of a button that he is going to get decided by KEntryBox's Text property.
    /// </summary>
    public enum ELEntryBoxButtonParts {
        /// <summary>
        /// Marks which of the two stacked buttons, the upper or the lower one, a value refers to.
        /// </summary>
        Top,
        Bottom,
    }

    /// <summary>
    /// Defines the rectangles' alignment mode in a KTab CaptionButton.
    /// </summary>
    enum ELTabButtonTypes
    {
        /// <summary>
        /// defines this button as Previous Tab Scrolling Button .
        /// </summary>
        Left,
        /// <summary>
        /// defines this button as Next Tab Scrolling Button .
        /// </summary>
        Right,
        /// <summary>
        /// defines this button as Close Tab Scrolling Button .
        /// </summary>
        Close
    }

    /// <summary>
    /// Defines the time section editing type.
    /// </summary>
    public enum EditTypes {
        /// <summary>
        /// Specifies that you can edit all characters or digits in the entry box.
        /// </summary>
        General,
        /// <summary>
        /// Specifies that you can edit only the leftmost six characters of the text in the text part of the combo box or entry box; all others are read-only. Also, for this property to function, the KEntryBox.ValidationType property value must be NumericType.
        /// </summary>
        Formatted
    };

    /// <summary>
    /// Specifies the buttons which appear at the right.
    /// </summary>
    public enum EntryBoxButtonTypes {
        /// <summary>
        /// Top and bottom buttons are squares. .
        /// </summary>
        Standard,
        /// <summary>
        /// Top button has a down arrow and bottom button is square
        /// </summary>
        DropDown,
        /// <summary>
        /// Top button has a down arrow and bottom button has an up arrow.
        /// </summary>
        Spin
    };

    /// <summary>
    /// Defines the parsing, key checking and formatting of an entry's text.
    /// </summary>
    internal interface IValidator {
        /// <summary>
        /// Converts the text to a value.
        /// </summary>
        object Parse(string value);
        /// <summary>
        /// Checks a typed key against the current text and caret position.
        /// </summary>
        bool CheckKey(string text, ref char keyChar, ref int caretPos);
        /// <summary>
        /// Converts a value to its text.
        /// </summary>
        string ToString(object value);
        /// <summary>
        /// Gets the default value.
        /// </summary>
        object Default {
            // The value used when the entry holds no parsed value.
            get;
        }
        /// <summary>
        /// Gets the default text of a value.
        /// </summary>
        string GetDefString(object value);
    }
    
    /// <summary>
    /// Defines the display mode of a control.
    /// </summary>
    public enum ListBoxTypes
    {
        /// <summary>
        /// A standard display is used.
        /// </summary>
        Standard,
        /// <summary>
        /// When multipe items are selected, a combobox is displayed. When a single item is selected or no items are selected, a checkbox is displayed.
        /// </summary>
        Checked,
        /// <summary>
        /// Other names of Checked.
        /// </summary>
        CheckBox = Checked,
        ListBoxCheckStyle = Checked
    };

    /// <summary>
    /// Specifies if a row is to allow null values to be entered into columns.
    /// </summary>
    public enum NullTypes
    { 
        /// <summary>
        /// Null values are not allowed in any of the columns in the current row.
        /// </summary>
        NoNulls,
        /// <summary>
        /// Null values are allowed in this row.
        /// </summary>
        AllowNull,
        /// <summary>
        /// Situation really cannot occur at the time of implementation.
        /// </summary>
        AllowDBNull 
    };

    /// <summary>
    /// Specifies the type of formats to be applied to a field.
    /// </summary>
    public enum NumericFormatTypes {
        /// <summary>
        /// This method is equivalent to the ToString method.
        /// </summary>
        General,
        /// <summary>
        /// The number is formatted using the NumberDecimalDigits property. Also, if the corresponding culture’s number format specifies one, the number is separated into groups using the NumberGroupSeparator and the NumberGroupSizes properties.
        /// </summary>
        Numeric,
        /// <summary>
        /// The number is formatted using the CurrencyDecimalDigits, CurrencySymbol, and NumberFormatInfo.NegativeSign properties. Also, if the corresponding culture’s number format specifies one, the number is separated into groups using the NumberGroupSeparator and the NumberGroupSizes properties.
        /// </summary>
        Currency,
        ///<summary>
        /// The number is formatted using the PercentDecimalDigits, PercentSymbol, and PercentNegativePattern properties. Also, if the corresponding culture’s number format specifies one, the number is separated into groups using the PercentGroupSeparator and the PercentGroupSizes properties.
        /// </summary>
        Percent
    }

    /// <summary>
    /// Specifies the numeric type of a value.
    /// </summary>
    public enum NumericTypes {
        /// <summary>
        /// Members follow the .NET numeric type names, so a member name can be matched to the
        /// System type of the same name.
        /// </summary>
        Byte,
        SByte,
        Decimal,
        Double,
        Single,
        Int16,
        UInt16,
        Int32,
        UInt32,
        Int64,
        UInt64
    }

    /// <summary>
    /// Specifies on how to show the progress.
    /// </summary>
    public enum ProgressBarLayout {
        /// <summary>
        /// Displays the progress in a Horizontal layout.
        /// </summary>
        Horizontal,
        /// <summary>
        /// Displays the progress in a Vertical layout
        /// </summary>
        Vertical
    }

    /// <summary>
    /// Specifies on how to show the progress.
    /// </summary>
    public enum ProgressStyle {
        /// <summary>
        /// The progress is displayed in a solid grid bar.
        /// </summary>
        Bar,
        /// <summary>
        /// The progress is displayed in circles.
        /// </summary>
        Circle,
        /// <summary>
        /// An endless busy indicator: the same as Circle, which shows the animation when Animate is set.
        /// </summary>
        Marquee = Circle
    }

    /// <summary>
    /// A delegate for the ValueChanged. You should implement the event handler of this delegate.
    /// </summary>
    /// <param name="sender">The BaseDateTimeSection object that defines this event.</param>
    internal delegate void SectionValueChangedHandler(BaseDateTimeSection sender);

    /// <summary>
    /// Defines the types of range selection on the dropdown part of a KComboEdit in display.
    /// </summary>
    public enum SelectionStyles {
        /// <summary>
        /// You can select a single item from the dropdown.
        /// </summary>
        Single,   
        /// <summary>
        /// You can select a range of items from the dropdown.
        /// </summary>
        Range,    
        /// <summary>
        /// You can highlight as mouse move around the items in the dropdown.
        /// </summary>
        Free,     
    };

    /// <summary>
    /// Specifies where will be placed the Symbol at the Formatted edits.
    /// </summary>
    public enum SymbolAlignment
    { 
        /// <summary>
        /// The CurrencySymbol or PercentSymbol will be positioned immediately before the value (for example, $123.45).
        /// </summary>
        BeforeValue, 
        /// <summary>
        /// The CurrencySymbol or PercentSymbol will be positioned immediately after the value (for example, 123.45$).
        /// </summary>
        AfterValue,
    }

    /// <summary>
    /// Defines the appearance of the borders of the Tab Pages.
    /// </summary>
    public enum TabBorderTypes {
        /// <summary>
        /// The border will be drawn in solid style.
        /// </summary>
        Solid, 
        /// <summary>
        /// The border will be drawn in dot style.
        /// </summary>
        Dot,      
        /// <summary>
        /// The border will be drawn in dash style.
        /// </summary>
        Dash,     
    }

    /// <summary>
    /// Defines the shape of the Tab Captions display.
    /// </summary>
    public enum TabCaptionBorderStyles {
        /// <summary>
        /// This option does no rounding of the edges of the Captions on a Tab Control.
        /// </summary>
        Rectangle,  
        /// <summary>
        /// This option rounds the edges of the Captions on a Tab Control as much as possible.
        /// </summary>
        Round,      
        /// <summary>
        /// This option provides rounded corners on a Tab Control as the Round option does, except the rounding is more gentle, to produce a smoother, chamfered appearance on the corners.
        /// </summary>
        Chamfer,    
        /// <summary>
        /// This option rounds the edges like the Chamfer Border Style, only instead of rounding all four corners, the top-left and top-right corners of the Selected Tab and Mouse Over Tab are not rounded.
        /// </summary>
        Office,
        /// <summary>
        /// This option rounds the edges like the Chamfer Border Style, only instead of rounding all four corners, the top-right corner of the Selected Tab and Mouse Over Tab is not rounded.
        /// </summary>
        Chrome,
        /// <summary>
        /// Another name of Round.
        /// </summary>
        Rounded = Round
    }

    /// <summary>
    /// Defines the different visual styles supported by the KTab.
    /// </summary>
    public enum TabVisualStyles {
        /// <summary>
        /// (Default) Drawn by the KScrollBar control in the style set by the VisualStyle Property
        /// </summary>
        Custom,
        /// <summary>
        /// Drawn in the Office2003 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2003,
        /// <summary>
        /// Drawn by the KScrollBar control in the Office2007 style, regardless of the setting of the VisualStyle Property.
        /// </summary>
        Office2007
    }



    /// <summary>
    /// Specifies what kind of text will be analayzed in computation ValidationType members.
    /// </summary>
    public enum ValidationTypes {
        /// <summary>
        /// Values start at 1, so a default zero is not a defined member; stored values must keep
        /// these numbers.
        /// </summary>
        String = 1,
        Numeric=2,
        DateTime=3,
        Mask=4,
        None=5

    }
}
