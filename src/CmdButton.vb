Public Class CmdButton

#Region "Local Variables"
    ''' <summary>
    ''' This is raised on a left release inside the button and on the Enter key.
    ''' </summary>
    Public Event ButtonMouseClick(ByVal sender As Object)
    ''' <summary>
    ''' This is the state saved at MouseDown so that a release outside the button can restore it.
    ''' </summary>
    Private mLastState As ButtonStateType

    ' =======================
    'Boolean Variables
    ' =======================

    'Changed to permit to always loads up with auto width
    Private mAutoWidth As Boolean = True
    Private blnFirstPaint As Boolean
    Private mBorderLeft As Boolean
    Private mBorderRight As Boolean
    Private mBorderTop As Boolean
    Private mBorderBottom As Boolean

    ' =======================
    'Integer Variables
    ' =======================
    Private mIconIndex As Integer
    ''' <summary>
    ''' This matches the designer canvas width of 83.
    ''' </summary>
    Private mButtonWidth As Integer = 83
    Private mCornerRadius As Integer = 1

    ' =======================
    'String Variables
    ' =======================
    Private mButtonText As String = My.Resources.CmdButtonTextDef
    Private mToolTip As String = String.Empty

    ' =======================
    'Structure Variables
    ' =======================
    Private mImageList As ImageList
    Private mIconList As ImageList
    Private mIconLocation As Point

    ' =======================
    'Object Variables
    ' =======================
    Private mClickBehavior As ButtonClickBehaveType
    ''' <summary>
    ''' This is the logical up/down state, which persists for toggle buttons.
    ''' </summary>
    Private mButtonState As ButtonStateType
    ''' <summary>
    ''' This is ButtonDown only while the mouse button is held over the control.
    ''' </summary>
    Private mButtonCurrentState As ButtonStateType
    Private mCornersRoundStyle As ButtonCornersRoundingStyle

    'Used to display popup with the button text, if your text cuts and the button text is too small
    Private mToolTipControl As ToolTip

    ' =======================
    'Enumeration
    ' =======================
    Private mBorderStyle As BorderStyle = BorderStyle.None
    Private mTextAlignment As ContentAlignment = ContentAlignment.MiddleCenter

    ' =======================
    'Border Panels
    ' =======================
    Private pnlBorderLeft As Panel
    Private pnlBorderRight As Panel
    Private pnlBorderTop As Panel
    Private pnlBorderBottom As Panel

    Public Enum ButtonClickBehaveType As Integer
        Normal = 0
        Toggle = 1
    End Enum

    Public Enum ButtonCornersRoundingStyle As Integer
        AllCornersRounded = 0
        LeftCornersRounded = 1
        RightCornersRounded = 2
        NoCornersRounded = 3
    End Enum

    ''' <summary>
    ''' The order must match the image order in ButtonImageList.
    ''' </summary>
    Public Enum ButtonImageIndex
        UpEnabled
        UpHighlighted
        UpDisabled
        DownEnabled
        DownHighlighted
        DownDisabled
    End Enum

    Public Enum ButtonStateType As Integer
        ButtonUp = 0
        ButtonDown = 1
    End Enum

#End Region

#Region "Class Initialization"

    Public Sub New()
        InitializeComponent()
        Me.Enabled = True
        ButtonClickBehavior = ButtonClickBehaveType.Normal
        ' The setter only acts for Toggle, and the line above sets Normal, so mButtonState keeps
        ' its default ButtonUp here.
        ButtonState = ButtonStateType.ButtonUp

        'To put original text color that for now is drawn in Visual Studio Editor (makes you save time)
        ButtonTextForeColor = lblText.ForeColor
        ' This is the default icon offset from the canvas corner, used once an icon list is set.
        mIconLocation = New Point(6, 4)
    End Sub

#End Region

#Region "Button Configuration Properties"

    ''' <summary>
    ''' Toggle button corners with shapes flatten, rounded or all together
    ''' </summary>
    ''' <value>Enumeration Variable set by developer</value>
    ''' <returns>Enumeration Variable to the developer</returns>
    ''' <remarks>Using the enum in declaration with cmdButtonName.style.*whathaveverrounded*
    ''' you can use LeftCornersRounded,RightCornersRounded,AllCornersRounded and NoCornersRounded</remarks>
    Public Property ButtonCornerStyle() As ButtonCornersRoundingStyle
        Get
            Return mCornersRoundStyle
        End Get
        Set(ByVal value As ButtonCornersRoundingStyle)
            mCornersRoundStyle = value
            ' The next Paint rebuilds the Region in the new style.
            blnFirstPaint = True
        End Set
    End Property

    ''' <summary>
    ''' Toggle the round radius of the size false to enable the function of corner rounding
    ''' </summary>
    ''' <value>Enumeration Variable set by developer</value>
    ''' <returns>Enumeration Variable to the developer</returns>
    ''' <remarks>Best used by setting the property as:
    ''' cmdButtonName.radius = keepInMindToWorkWithZero...
    ''' </remarks>
    Public Property ButtonCornerRadius() As Integer
        Get
            Return mCornerRadius
        End Get
        Set(ByVal value As Integer)
            mCornerRadius = value
            blnFirstPaint = True
        End Set
    End Property

    ''' <summary>
    ''' Toggle button border between Fixed Single or None
    ''' </summary>
    ''' <value>Enumeration Variable set by developer</value>
    ''' <returns>Enumeration Variable to the developer</returns>
    ''' <remarks>ButtonBorderStyle = BorderStyle.* whatevervalueyouwant,
    ''' like flat,Fixed Single,Fixed3D</remarks>
    Public Property ButtonBorderStyle() As BorderStyle
        Get
            Return mBorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            mBorderStyle = value
            picCanvas.BorderStyle = mBorderStyle
        End Set
    End Property

    ''' <summary>
    ''' Declares if the box is in Autowidth mode or not,this property has been placed here because
    ''' setting the AutoSizemode of the button you color it depending on the value property
    ''' </summary>
    ''' <value>set value to true for autowidth on, or false to turn it off to keep image and button
    ''' width the same</value>
    ''' <returns>as it is above, true to have autowidth on</returns>
    ''' <remarks>declare as ButtonAutoWidth = trueOrFalse</remarks>
    Public Property ButtonAutoWidth() As Boolean
        Get
            Return mAutoWidth
        End Get
        Set(ByVal value As Boolean)
            mAutoWidth = value
            If mAutoWidth Then
                ' With AutoSize, the canvas resizes to each image, and UpdateSize then copies that
                ' size to the control.
                picCanvas.SizeMode = PictureBoxSizeMode.AutoSize
            Else
                picCanvas.SizeMode = PictureBoxSizeMode.Normal
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wraps the button to add a border panel on the left of the button. 
    ''' </summary>
    ''' <value>Boolean Variable requires True or false to add border(s)</value>
    ''' <returns>Boolean value to developer</returns>
    ''' <remarks>If the button is small, even one pixel, it is enough to toggle true,
    ''' if is false would not give any panel</remarks>
    Public Property ButtonBorderLeft() As Boolean
        Get
            Return mBorderLeft
        End Get
        Set(ByVal value As Boolean)
            mBorderLeft = value
            If value Then
                If pnlBorderLeft Is Nothing Then
                    ' To place border on left on the sub procedure automatically more flexible
                    pnlBorderLeft = New Panel
                    With pnlBorderLeft
                        .Width = 1
                        ' The border size and position are taken from the canvas when the panel is
                        ' created and do not follow later resizes.
                        .Height = picCanvas.Height
                        .BorderStyle = BorderStyle.FixedSingle
                        .Location = New Point(0, 0)
                        picCanvas.Controls.Add(pnlBorderLeft)
                        .Parent = picCanvas
                        ' Bringing it to the front keeps the border above the label and icon.
                        .BringToFront()
                    End With
                End If
            Else
                If pnlBorderLeft IsNot Nothing Then
                    ' Disposing removes the panel from the canvas, and clearing the field lets a
                    ' later True create a new one.
                    pnlBorderLeft.Dispose()
                    pnlBorderLeft = Nothing
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Wraps the button to add a border panel on the right of the button. 
    ''' </summary>
    ''' <value>Boolean Variable requires True or false to add border(s)</value>
    ''' <returns>Boolean value to developer</returns>
    ''' <remarks>If the button is small, even one pixel, it is enough to toggle true,
    ''' if is false would not give any panel</remarks>
    Public Property ButtonBorderRight() As Boolean
        Get
            Return mBorderRight
        End Get
        Set(ByVal value As Boolean)
            mBorderRight = value
            If value Then
                If pnlBorderRight Is Nothing Then
                    ' To place border on right on the sub procedure automatically more flexible
                    pnlBorderRight = New Panel
                    With pnlBorderRight
                        .Width = 1
                        .Height = picCanvas.Height
                        .BorderStyle = BorderStyle.FixedSingle
                        ' This is the last pixel column: x 82 for an 83-wide canvas.
                        .Location = New Point(picCanvas.Width - .Width, 0)
                        picCanvas.Controls.Add(pnlBorderRight)
                        .Parent = picCanvas
                        .BringToFront()
                    End With
                End If
            Else
                If pnlBorderRight IsNot Nothing Then
                    pnlBorderRight.Dispose()
                    pnlBorderRight = Nothing
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Wraps the button to add a border panel on the top of the button.
    ''' </summary>
    ''' <value>Boolean Variable requires True or false to add border(s)</value>
    ''' <returns>Boolean value to developer</returns>
    ''' <remarks>If the button is small, even one pixel, it is enough to toggle true, 
    ''' if is false would not give any panel</remarks>
    Public Property ButtonBorderTop() As Boolean
        Get
            Return mBorderTop
        End Get
        Set(ByVal value As Boolean)
            mBorderTop = value
            If value Then
                If pnlBorderTop Is Nothing Then
                    ' To place border on top on the sub procedure automatically more flexible
                    pnlBorderTop = New Panel
                    With pnlBorderTop
                        .Width = picCanvas.Width
                        .Height = 1
                        .BorderStyle = BorderStyle.FixedSingle
                        .Location = New Point(0, 0)
                        picCanvas.Controls.Add(pnlBorderTop)
                        .Parent = picCanvas
                        .BringToFront()
                    End With
                End If
            Else
                If pnlBorderTop IsNot Nothing Then
                    pnlBorderTop.Dispose()
                    pnlBorderTop = Nothing
                End If
            End If
        End Set
    End Property

    ''' <summary>
    '''  Wraps the button to add a border panel on the bottom of the button.
    ''' </summary>
    ''' <value>Boolean Variable requires True or false to add border(s)</value>
    ''' <returns>Boolean value to developer</returns>
    ''' <remarks>If the button is small, even one pixel, it is enough to toggle true,
    ''' if is false would not give any panel</remarks>
    Public Property ButtonBorderBottom() As Boolean
        Get
            Return mBorderBottom
        End Get
        Set(ByVal value As Boolean)
            mBorderBottom = value
            If value Then
                If pnlBorderBottom Is Nothing Then
                    pnlBorderBottom = New Panel
                    With pnlBorderBottom
                        .Width = picCanvas.Width
                        .Height = 1
                        .BorderStyle = BorderStyle.FixedSingle
                        ' This is the last pixel row: y 20 for a 21-high canvas.
                        .Location = New Point(0, picCanvas.Height - .Height)
                        picCanvas.Controls.Add(pnlBorderBottom)
                        .Parent = picCanvas
                        .BringToFront()
                    End With
                End If
            Else
                If pnlBorderBottom IsNot Nothing Then
                    pnlBorderBottom.Dispose()
                    pnlBorderBottom = Nothing
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Indicates whether to use an Icon from the IconList and which index from the ImageList to use.
    ''' </summary>
    ''' <value>Set the value to type the index of the ImageList</value>
    ''' <returns>on overwriting return the icon index on the imagelist</returns>
    ''' <remarks>ButtonIconIndex = 0</remarks>
    Public Property ButtonIconIndex() As Integer
        Get
            Return mIconIndex
        End Get
        Set(ByVal value As Integer)
            If Not mIconList Is Nothing Then
                ' A missing list or an out-of-range value is ignored silently, and the previous
                ' index and icon stay.
                If value <= mIconList.Images.Count - 1 And value >= 0 Then
                    mIconIndex = value
                    picIcon.Image = mIconList.Images.Item(mIconIndex)
                    picIcon.Refresh()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets the relative Location of the label from the top left corner of the button.
    ''' </summary>
    ''' <value>In declarative mode adding a Left and Top with a ","</value>
    ''' <returns>the location of the Point</returns>
    ''' <remarks>cmdbutton.location = new point(2,4)</remarks>
    Public Property ButtonIconLocation() As Point
        Get
            Return mIconLocation
        End Get
        Set(ByVal value As Point)
            mIconLocation = value
            If Not mIconList Is Nothing Then
                ' Without an icon list the location is only stored; the ButtonIconList setter
                ' applies it later.
                picIcon.Location = mIconLocation
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets the forecolor of the text.
    ''' </summary>
    ''' <value>color for text in the button</value>
    ''' <returns>Color from the ButtonTextForeColor</returns>
    Public Property ButtonTextForeColor() As Color
        Get
            Return lblText.ForeColor
        End Get
        Set(ByVal value As Color)
            lblText.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets the text font for the button
    ''' </summary>
    ''' <value>Font should refer to the user control label font value</value>
    ''' <returns>Font type to designer</returns>
    ''' <remarks>Used directly on label of the user control</remarks>
    Public Property ButtonTextFont() As Font
        Get
            Return lblText.Font
        End Get
        Set(ByVal value As Font)
            lblText.Font = value
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets the Button Custom Text
    ''' </summary>
    ''' <value>String type from codebehind or from designer the displayed text will be used in the button
    ''' it is overrided also</value>
    ''' <returns>Text value towards the designer</returns>
    ''' <remarks>ButtonText = "whatever text you would use or am i the right one?!"</remarks>
    Public Overloads Property ButtonText() As String
        Get
            Return mButtonText
        End Get
        Set(ByVal value As String)
            mButtonText = value
            With lblText
                .Text = mButtonText
                ' The label autosizes, so its width changes with the text and its position must be
                ' recomputed.
                .Location = GetButtonDefaultTextLoc()
                .Refresh()
            End With
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets the Text align to the center,bottomCenter oeven to the left of the button,
    ''' useful to align text,while icon is leaved to default as the original code.
    ''' </summary>
    ''' <value>ContentALignment enum for orientating to which point to locale the text of the button</value>
    ''' <returns>sets to the designer the text alignment</returns>
    ''' <remarks>ButtonTextAlign = ContentAlignment.*something..not zen though :D</remarks>
    Public Property ButtonTextAlign() As ContentAlignment
        Get
            Return mTextAlignment
        End Get
        Set(ByVal value As ContentAlignment)
            ' The value is only stored and takes effect the next time the text location is
            ' recomputed.
            mTextAlignment = value
        End Set
    End Property

    ''' <summary>
    ''' Set a custom ToolTip over the button
    ''' </summary>
    ''' <value>to the button overrided the set the value as string</value>
    ''' <returns>Returns the ToolTip to the developer</returns>
    ''' <remarks>such as ButtonToolTip = "WhatIsTheToolTipForTheButtonNow"</remarks>
    Public Property ButtonToolTip() As String
        Get
            Return mToolTip
        End Get
        Set(ByVal value As String)
            ' A null tooltip becomes empty text, which clears the tooltip on every part.
            If value Is Nothing Then
                value = String.Empty
            End If

            If mToolTipControl Is Nothing Then
                ' The tooltip is created on first use; ShowAlways shows it even when the form is
                ' not active.
                mToolTipControl = New ToolTip
                mToolTipControl.ShowAlways = True
            End If

            mToolTip = value

            ' Set ToolTip for each object - delegates don't use the ToolTip of their parent control
            With mToolTipControl
                ' The child controls get their own mouse events, so each needs the tooltip to show
                ' it over its whole area.
                .SetToolTip(Me, mToolTip)
                .SetToolTip(picIcon, mToolTip)
                .SetToolTip(picCanvas, mToolTip)
                .SetToolTip(lblText, mToolTip)
            End With
        End Set
    End Property

    ''' <summary>
    ''' Used to declare if the button can be toggled (set to true) 
    ''' or just use a simple onetime click(ByDefault it is as simple click).
    ''' Use Enum to tell idea of these constants
    ''' </summary>
    ''' <value>Variable set to a ButtonClickBehaveType</value>
    ''' <returns>ButtonClickBehaveType to the designer</returns>
    ''' <remarks>Used in the button declaration one of
    ''' the parameters is ButtonClickBehaveType.* whatever false or true ckick is</remarks>
    Public Property ButtonClickBehavior() As ButtonClickBehaveType
        Get
            Return mClickBehavior
        End Get
        Set(ByVal value As ButtonClickBehaveType)
            mClickBehavior = value
        End Set
    End Property


    ''' <summary>
    ''' Toggles the button state to on (up) or off (down).
    ''' </summary>
    ''' <value>Value from the Toggle state button set at true or false</value>
    ''' <returns>Return the state value set by the developer in code or desiger</returns>
    Public Property ButtonState() As ButtonStateType
        Get
            Return mButtonState
        End Get
        Set(ByVal value As ButtonStateType)
            ' With Normal behavior, assignments are ignored and the state changes only through
            ' mouse or Enter handling.
            If mClickBehavior = ButtonClickBehaveType.Toggle Then
                SetButtonState(value)  ' value = New State of the button
            End If
        End Set
    End Property


    ''' <summary>
    ''' Sets/gets the ImageList used on the button.
    ''' </summary>
    ''' <value>get several images and place them in line as the default original,
    ''' or create a graphical disabled version as the last image of the lists</value>
    ''' <returns>Returns the ImageList to the developer on the designer</returns>
    ''' <remarks>Under CmdButton.names.imagelist =  whatever is assigned to on the resource file</remarks>
    Public Overloads Property ButtonIconList() As ImageList
        Get
            Return mIconList
        End Get
        Set(ByVal value As ImageList)

            ' The icon is moved onto the canvas so that its Location is measured from the canvas
            ' corner and it draws above the canvas image.
            picIcon.Parent = picCanvas

            picIcon.Location = ButtonIconLocation
            picIcon.BringToFront()

            mIconList = value
            ' This re-applies the stored index to the new list; if the index is out of range for
            ' it, the old icon image stays.
            ButtonIconIndex = mIconIndex
        End Set
    End Property

    ''' <summary>
    ''' Sets/gets the button's ImageList.
    ''' </summary>
    ''' <value>In declaration ButtonImageList = My.Resources.images_*wherevertheimageis*_Button</value>
    ''' <returns>Image list to the viewer</returns>
    ''' <remarks>To have more than one imagelist it is better to set on declarations
    ''' My.Resources.images_BuuttonName1_Button(value as integer setter to keep track of the imagelist)</remarks>
    Public Overloads Property ButtonImageList() As ImageList
        Get
            Return mImageList
        End Get
        Set(ByVal value As ImageList)

            mImageList = value

            ' If AutoSize is disabled, default to normal temp CmdButton width of image width of image list
            If Not mAutoWidth Then
                ' With auto width off, the canvas keeps the stored width and does not follow the
                ' image size.
                picCanvas.Width = mButtonWidth
            End If

            ' Display the default button up image
            ShowButtonImage(ButtonImageIndex.UpEnabled)

            ' Update the size of the user control
            UpdateSize()
        End Set
    End Property

    ''' <summary>
    ''' Shows button image with the image index
    ''' </summary>
    ''' <param name="ImageIndex">Index of image to show</param>
    Private Sub ShowButtonImage(ByVal ImageIndex As ButtonImageIndex)
        If Me.Enabled Then
            ' ButtonImageIndex values 0 to 5 are used directly as ImageList positions, so the list
            ' must hold at least that many images in enum order; a shorter list makes Images.Item
            ' throw ArgumentOutOfRangeException.
            picCanvas.Image = mImageList.Images.Item(ImageIndex)
        Else
            ' When the control is disabled, this ignores the requested index and always shows
            ' the UpDisabled image, so a toggled-down button looks up while disabled.
            picCanvas.Image = mImageList.Images.Item(ButtonImageIndex.UpDisabled)
        End If
    End Sub

    ''' <summary>
    ''' Sets/gets the custom width of the user control relative to the image width. Will
    ''' only achieve be set if "AutoWidth" is disabled (ie, AutoWidth is false).
    ''' </summary>
    ''' <value>Integer Value of the number in pixel which the user control should have</value>
    ''' <returns>The width of the user control to the viewer or tells only what the programmer decided for</returns>
    Public Property ButtonWidth() As Integer
        Get
            Return mButtonWidth
        End Get
        Set(ByVal value As Integer)
            ' Negative widths are taken as positive, so -90 becomes 90. Integer.MinValue has no
            ' positive counterpart, and Math.Abs throws OverflowException for it.
            mButtonWidth = Math.Abs(value)

            If Not mAutoWidth Then
                picCanvas.Width = mButtonWidth
                UpdateSize()
            End If
        End Set
    End Property

#End Region

#Region "Default CmdButton Properties"

    Public Overrides Property Text() As String
        Get
            Return mButtonText
        End Get
        Set(ByVal value As String)
            mButtonText = value
            With lblText
                .Text = mButtonText
                ' Setting Text has the same effect as setting ButtonText, so both stay in sync.
                .Location = GetButtonDefaultTextLoc()
                .Refresh()
            End With
        End Set
    End Property

#End Region

#Region "User Control States"

    ''' <summary>
    ''' On loading the user control, sizes it to the canvas and places the text label on it.
    ''' 
    ''' No need to write procedure each time at the user control is used.
    ''' </summary>
    Private Sub CmdButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The control takes the canvas size, so the designer size is replaced on load.
        Me.Size = picCanvas.Size
        With lblText
            .Text = mButtonText
            ' The label is moved onto the canvas so that its transparent background shows the
            ' canvas image and its coordinates match the canvas.
            .Parent = picCanvas
            .Location = GetButtonDefaultTextLoc()
            .Refresh()
        End With
    End Sub


    ''' <summary>
    ''' Toggled button or MouseDown case, it sets for the toggled the statements as
    ''' a clicked button. 
    ''' 
    ''' No need to write procedures when the user control is used.
    ''' </summary>
    Private Sub CmdButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, lblText.MouseDown, picCanvas.MouseDown, picIcon.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' This caches the state before the press, so a release outside the button can put a
            ' toggle button back the way it was.
            mLastState = mButtonState  ' Cache button's current state
            SetButtonDown()
        End If
    End Sub


    ''' <summary>
    ''' Sets button down or to press/click state
    ''' </summary>
    ''' <remarks>For toggled buttons it sets the alternative in toggled and not toggled too</remarks>
    Private Sub SetButtonDown()
        If Not mImageList Is Nothing Then

            'Button has been pressed down, set current state as down state
            mButtonCurrentState = ButtonStateType.ButtonDown

            Dim intOffset As Integer
            If mClickBehavior = ButtonClickBehaveType.Toggle Then
                If mButtonState = ButtonStateType.ButtonUp Then

                    mButtonState = ButtonStateType.ButtonDown
                    ShowButtonImage(ButtonImageIndex.DownEnabled)
                    ' In the down state the text and icon are drawn 1 pixel lower. For a default
                    ' text Y of 4, the label goes to Y 5.
                    intOffset = 1
                Else
                    mButtonState = ButtonStateType.ButtonUp
                    ShowButtonImage(ButtonImageIndex.UpEnabled)
                    ' The up state uses no offset.
                    intOffset = 0
                End If
            Else
                mButtonState = ButtonStateType.ButtonDown
                ShowButtonImage(ButtonImageIndex.DownEnabled)
                intOffset = 1
            End If

            With lblText
                ' The default location is recomputed before the 1-pixel press offset is added.
                .Location = New Point(GetButtonDefaultTextLoc.X, GetButtonDefaultTextLoc.Y + intOffset)
                .Refresh()
            End With

            If Not mIconList Is Nothing Then
                ' The icon follows the text down 1 pixel while pressed.
                picIcon.Top = mIconLocation.Y + intOffset
            End If

            picCanvas.Refresh()

        End If
    End Sub


    ''' <summary>
    ''' Set the state of the button
    ''' </summary>
    ''' <param name="ButtonState">Current state of the button</param>
    ''' <remarks>shifts the button if is up or down </remarks>
    Private Sub SetButtonState(ByVal ButtonState As ButtonStateType)
        If mImageList Is Nothing Then
            ' No image, so exit out
            Me.mButtonState = ButtonState
            Exit Sub
        End If

        ' Determine which stage to draw CmdButton (up or down)
        Dim intOffset As Integer
        If ButtonState = ButtonStateType.ButtonDown Then
            ShowButtonImage(ButtonImageIndex.DownEnabled)
            intOffset = 1
        Else
            ShowButtonImage(ButtonImageIndex.UpEnabled)
            intOffset = 0
        End If

        ' Return the text down a pixel (if down state)
        With lblText
            .Location = New Point(GetButtonDefaultTextLoc.X, GetButtonDefaultTextLoc.Y + intOffset)
            .Refresh()
        End With

        ' If icon is set, then update icon position
        If Not mIconList Is Nothing Then
            picIcon.Top = mIconLocation.Y + intOffset
        End If

        Me.mButtonState = ButtonState
        ' Resetting the pressed flag lets MouseMove highlight the button again.
        mButtonCurrentState = ButtonStateType.ButtonUp
        Me.ButtonRefresh()

    End Sub

    ''' <summary>
    ''' On MouseUp behaviors    as  right click and down
    ''' right down or just a normal click or every other case
    ''' </summary>
    Private Sub CmdButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, lblText.MouseUp, picCanvas.MouseUp, picIcon.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' First, handle new button state (ie, up or down)
            SetButtonUp()

            ' Define control dimensions
            Dim ctrl As Control = New Control
            If sender Is picCanvas Then ctrl = picCanvas
            If sender Is lblText Then ctrl = lblText
            If sender Is picIcon Then ctrl = picIcon
            If ctrl Is Nothing Then ctrl = Me

            ' If the mouse is within the regions of the control, raise the click event,
            ' otherwise revert to the previous state.
            If (e.X > -ctrl.Left And e.X <= picCanvas.Width - ctrl.Left And e.Y > -ctrl.Top) And e.Y <= picCanvas.Height - ctrl.Top Then

                RaiseEvent ButtonMouseClick(Me)

            Else
                ' The release happened off the button, so the press is undone: the cached image and
                ' text and icon height (when an image list is set) and state come back and no click
                ' is raised.
                Dim intOffset As Integer
                If Not mImageList Is Nothing Then
                    If mLastState = ButtonStateType.ButtonDown Then
                        ShowButtonImage(ButtonImageIndex.DownEnabled)
                        intOffset = 1
                    Else
                        ShowButtonImage(ButtonImageIndex.UpEnabled)
                    End If
                    lblText.Location = New Point(GetButtonDefaultTextLoc.X, GetButtonDefaultTextLoc.Y + intOffset)
                End If
                picCanvas.Refresh()
                picIcon.Refresh()

                mButtonState = mLastState
                mButtonCurrentState = ButtonStateType.ButtonUp

                'If btn has icon show it
                If Not mIconList Is Nothing Then
                    ' This puts the icon back at the height of the restored state after an aborted press.
                    picIcon.Top = mIconLocation.Y + intOffset
                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' For normal click behavior images and texts, icons are replaced to default
    ''' states (up)
    ''' </summary>
    Private Sub SetButtonUp()

        ' Check to make sure the button has an image.
        If Not mImageList Is Nothing Then
            ' Toggle buttons keep the image chosen at MouseDown; only Normal buttons spring back
            ' on release.
            If mClickBehavior = ButtonClickBehaveType.Normal Then
                ' For a Normal click behavior (ie, non-toggle), reset the button back
                ' to it's default up state after it has been clicked.

                mButtonState = ButtonStateType.ButtonUp

                ' Show CmdButton as up state
                ShowButtonImage(ButtonImageIndex.UpEnabled)

                ' Reset the text to the original location
                With lblText
                    .Location = GetButtonDefaultTextLoc()
                    .Refresh()
                End With

                ' Refresh the button image as idling so it doesn't look stuck on pressed
                picCanvas.Refresh()

                ' If the mouse was moved away from the button prior to clicking,
                ' then it will have reset the icon to normal. This will move it back down.
                If Not mIconList Is Nothing Then
                    picIcon.Top = mIconLocation.Y
                End If

            End If

            ' Define the the state of the button
            mButtonCurrentState = ButtonStateType.ButtonUp
        End If

    End Sub


    ''' <summary>
    ''' Sets buttons different on MouseMove depending on the state. Do not overdo this 
    ''' if something is enabled it is drawn as is the sketch of a button already somehow
    ''' it is a bit of a look and fill,which we are in fashion already sometime back and
    ''' now have reminded that to be more styled.
    ''' </summary>
    Private Sub CmdButton_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, lblText.MouseMove, picCanvas.MouseMove, picIcon.MouseMove
        If Not mImageList Is Nothing Then
            ' While the mouse button is held, hover must not replace the pressed image with a
            ' highlighted one.
            If mButtonCurrentState = ButtonStateType.ButtonDown Then Exit Sub

            If mButtonState = ButtonStateType.ButtonUp Then
                ShowButtonImage(ButtonImageIndex.UpHighlighted)
            Else
                ShowButtonImage(ButtonImageIndex.DownHighlighted)
            End If

            ' Redraw button images for their highlighted state and refresh
            picCanvas.Refresh()
            lblText.Refresh()
            picIcon.Refresh()
        End If
    End Sub


    Private Sub CmdButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave, lblText.MouseLeave, picCanvas.MouseLeave, picIcon.MouseLeave
        ShowNormalButtonState()
    End Sub


    Private Sub CmdButton_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Update Canvas picturebox to dim image and change font color
        picCanvas.Enabled = Me.Enabled
        lblText.Enabled = Me.Enabled
        lblText.Refresh()
    End Sub


    Private Sub CmdButton_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The next Paint rebuilds the Region from the current size; Paint clears the flag, as
        ' setting the Region invalidates the control and would otherwise repaint it endlessly.
        blnFirstPaint = True
    End Sub

#End Region

#Region "Button Drawing"

    ''' <summary>
    ''' Draw the rounded corners
    ''' </summary>
    Private Sub cmdButton_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If blnFirstPaint Then
            Dim radius As Integer = mCornerRadius
            ' This maps 0 or any negative value to 1; a radius of 0
            ' would give arcs with a zero-size box.
            If radius < 1 Then radius = 1

            Dim left As Single = 0
            Dim top As Single = 0

            Dim width As Integer = Me.Size.Width
            Dim height As Integer = Me.Size.Height

            ' Declare new DRAWING object - the path object
            Dim path As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()

            ' Set the drawing path based on which corners to draw rounded
            Select Case mCornersRoundStyle
                Case ButtonCornersRoundingStyle.AllCornersRounded
                    ' |-Line-------------------Line-|
                    ' *                             *
                    ' |*           Curve           *|
                    ' |                             *
                    ' Line               -        Line
                    ' |*           Curve           *|
                    ' |*                           *|
                    ' Line-Curve----------------curve-|
                    path.AddLine(left + radius, top, left + width - (radius * 2), top)
                    ' Each corner is a quarter arc in a 2r by 2r box. For width 83 and radius 3,
                    ' the box starts at x 77 and sweeps from 270 to 360 degrees, which rounds the
                    ' top-right corner.
                    path.AddArc(left + width - (radius * 2), top, radius * 2, radius * 2, 270, 90)

                    path.AddLine(left + width, top + radius, left + width, top + height - (radius * 2))
                    path.AddArc(left + width - (radius * 2), top + height - (radius * 2), radius * 2, radius * 2, 0, 90)

                    path.AddLine(left + width - (radius * 2), top + height, left + radius, top + height)
                    path.AddArc(left, top + height - (radius * 2), radius * 2, radius * 2, 90, 90)

                    path.AddLine(left, top + height - (radius * 2), left, top + radius)
                    path.AddArc(left, top, radius * 2, radius * 2, 180, 90)

                    path.CloseFigure()

                Case ButtonCornersRoundingStyle.LeftCornersRounded
                    ' |--Line-----------------Line------------------|
                    ' |*            Curve      *    Line       Line *|
                    ' |*                       *  Curve           Line|
                    ' |*                       *                   Line
                    ' |*            Curve      *  Curve           Line|
                    ' |*                       *    Line       Line *|
                    ' |*                       *-----Line------------|
                    path.AddLine(left + radius, top, left + width - radius, top)
                    ' The right side has straight edges, so lines run to the exact corners.
                    path.AddLine(left + width, top, left + width, top + height)
                    path.AddLine(left + radius, top + height, left + width, top + height)
                    path.AddArc(left, top + height - (radius * 2), radius * 2, radius * 2, 90, 90)

                    path.AddLine(left, top + height - (radius * 2), left, top + radius)
                    path.AddArc(left, top, radius * 2, radius * 2, 180, 90)

                    path.CloseFigure()

                Case ButtonCornersRoundingStyle.RightCornersRounded
                    ' |--Line-------------------Line-|
                    ' Line               -Curve    *|
                    ' |Line       Line   Curve   *|
                    ' |Line                       *|
                    ' Line               -Curve    *|
                    ' |Line                       *|
                    ' |Line                       *|
                    ' |Line-----------Line--------*|
                    path.AddLine(left, top, left + width - radius, top)
                    path.AddArc(left + width - (radius * 2), top, radius * 2, radius * 2, 270, 90)

                    path.AddLine(left + width, top + radius, left + width, top + height - (radius * 2))
                    path.AddArc(left + width - (radius * 2), top + height - (radius * 2), radius * 2, radius * 2, 0, 90)

                    path.AddLine(left + width - radius, top + height, left, top + height)
                    ' This side is added bottom to top in reverse; CloseFigure joins the ends.
                    path.AddLine(left, top, left, top + height)

                    path.CloseFigure()

                Case ButtonCornersRoundingStyle.NoCornersRounded
                    ' |--Line---------------------Line|
                    ' Line                         Line
                    ' Line                         Line
                    ' Line                         Line
                    ' Line                         Line
                    ' Line                         Line
                    ' |--Line---------------------Line|
                    path.AddLine(left, top, left + width, top)
                    path.AddLine(left + width, top, left + width, top + height)
                    path.AddLine(left + width, top + height, left, top + height)
                    path.AddLine(left, top, left, top + height)

                    path.CloseFigure()

            End Select

            ' Set the user control's Region object by the path object
            Dim rgn As Region = New Region(path)
            path.Dispose()
            ' The Region clips both drawing and mouse hits, so clicks on the cut-off corners do
            ' not reach the control. The replaced Region is released.
            Dim oldRgn As Region = Me.Region
            Me.Region = rgn
            If Not oldRgn Is Nothing Then oldRgn.Dispose()
            blnFirstPaint = False

        End If
    End Sub


    ''' <summary>
    ''' Sets different state on the drawing for the button, actually the state
    ''' does not change due to the effects etc..., we need the button to have a state
    ''' for working with a toggled button,but substitute hovering atleast the result
    ''' will be done
    ''' </summary>
    Private Sub ShowNormalButtonState()
        ' This restores the non-highlighted image for the current state; a disabled button keeps
        ' its image.
        If Not mImageList Is Nothing AndAlso Me.Enabled Then
            If mButtonState = ButtonStateType.ButtonUp Then
                ShowButtonImage(ButtonImageIndex.UpEnabled)
            Else
                ShowButtonImage(ButtonImageIndex.DownEnabled)
            End If
            ' Refresh the button image so it doesn't look stuck on pressed
            picCanvas.Refresh()
            lblText.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Text font change having not changed to underline
    ''' </summary>
    ''' <param name="blnMouseOver">true for look like an html link</param>
    Private Sub AltDrawButtons(ByVal blnMouseOver As Boolean)

        ' Alternative method to draw the button images as a regular button
        ' (ie, no up/down state images)

        If blnMouseOver Then
            ' Focus is shown by underlined, top-centred text instead of an image change.
            lblText.Font = New Font(lblText.Font, FontStyle.Underline)
            lblText.TextAlign = ContentAlignment.TopCenter
        Else
            lblText.Font = New Font(lblText.Font, FontStyle.Regular)
            ' Losing focus restores the chosen alignment.
            lblText.TextAlign = mTextAlignment
        End If

    End Sub

#End Region

#Region "Button Sizing"

    ''' <summary>
    ''' Public sub to change visual elements and refresh the button if necessary
    ''' </summary>
    Public Sub ButtonRefresh()
        ' ShowNormalButtonState runs after the refreshes, so a highlighted image is replaced by
        ' the plain one.
        picCanvas.Refresh()
        picIcon.Refresh()
        ShowNormalButtonState()
    End Sub


    ''' <summary>
    ''' Forces an update to the Button object's size. Can be useful when removing the icon or icon list
    ''' if you require the button's boundaries to be resized with it (ie, if the icon was required for
    ''' the size of the user control, it won't rectify itself if the icon is removed) - therefore an
    ''' update is needed (manually, just incase).
    ''' </summary>
    Public Sub UpdateSize()
        ' The canvas width may have changed, so the text position is recomputed before the control
        ' takes the canvas size.
        lblText.Location = GetButtonDefaultTextLoc()
        lblText.Refresh()
        picCanvas.Refresh()
        Me.Size = picCanvas.Size
    End Sub


    ''' <summary>
    ''' Obtains the relative position of the label from the top left corner of the button.
    ''' </summary>
    Private Function GetButtonDefaultTextLoc() As Point
        Dim lbl As Point
        Dim blnAutoFlip As Boolean

        With picCanvas

            Select Case mTextAlignment
                Case ContentAlignment.MiddleCenter
                    ' Integer division centres the label. For an 83 by 21 canvas and a 59 by 13
                    ' label: (41 - 29, 10 - 6) = (12, 4).
                    lbl = New Point((picCanvas.Width \ 2) - (lblText.Width \ 2), picCanvas.Height \ 2 - (lblText.Height \ 2))

                Case ContentAlignment.MiddleLeft
                    lbl = New Point(0, picCanvas.Height \ 2 - (lblText.Height \ 2))

                Case ContentAlignment.MiddleRight
                    lbl = New Point(picCanvas.Width - lblText.Width, picCanvas.Height \ 2 - (lblText.Height \ 2))
                    ' Right-aligned text is marked so the icon adjustment below leaves it at the
                    ' right edge.
                    blnAutoFlip = True

                Case ContentAlignment.BottomCenter
                    lbl = New Point((picCanvas.Width \ 2) - (lblText.Width \ 2), picCanvas.Height - lblText.Height)

                Case ContentAlignment.BottomLeft
                    lbl = New Point(0, picCanvas.Height - lblText.Height)

                Case ContentAlignment.BottomRight
                    lbl = New Point(picCanvas.Width - lblText.Width, picCanvas.Height - lblText.Height)
                    blnAutoFlip = True

                Case ContentAlignment.TopCenter
                    lbl = New Point((picCanvas.Width \ 2) - (lblText.Width \ 2), 0)

                Case ContentAlignment.TopLeft
                    lbl = New Point(0, 0)

                Case ContentAlignment.TopRight
                    lbl = New Point(picCanvas.Width - lblText.Width, 0)
                    blnAutoFlip = True

            End Select

            If Not mIconList Is Nothing Then
                If Not blnAutoFlip Then
                    If lbl.X < (picIcon.Left + picIcon.Width) Then
                        lbl.X = picIcon.Left + picIcon.Width
                    Else
                        ' The icon only pushes non-right-aligned text. For an icon 16 wide at Left
                        ' 6 (right edge 22), centred text at X 12 moves to 22, while text at X 30
                        ' moves to 38.
                        lbl.X += picIcon.Width \ 2
                    End If
                End If
            End If
        End With

        Return lbl
    End Function

#End Region

#Region "TextBox Cosmetica"

    ''' <summary>
    ''' txtFocus is the child that receives keyboard focus, so focus styling and Enter handling
    ''' listen to it as well as to the control.
    ''' </summary>
    Private Sub txtFocus_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocus.GotFocus, Me.GotFocus
        ' Apply the mouse over styling
        AltDrawButtons(True)


    End Sub

    Private Sub txtFocus_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocus.LostFocus, Me.LostFocus
        'Remove the mouse over styling
        AltDrawButtons(False)

    End Sub

    Private Sub cmdButton_Keydown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFocus.KeyDown, Me.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Raise the click event if "enter" key is pressed
            If mClickBehavior = ButtonClickBehaveType.Toggle Then
                ' Enter flips a toggle button through SetButtonDown, which does nothing while no
                ' image list is set.
                SetButtonDown()
            Else
                SetButtonUp()
            End If
            ' The click is raised on Enter even when no images are set.
            RaiseEvent ButtonMouseClick(Me)
        End If

    End Sub

#End Region

#Region "Properties Change"

    Private Sub CmdButton_EnabledChanged(ByVal sender As Object, ByVal e As Object) Handles Me.EnabledChanged
        ' This guards against the event arriving before InitializeComponent has created the
        ' canvas.
        If Not picCanvas Is Nothing Then

            ' Re-applying the state makes ShowButtonImage pick the disabled image, or the enabled
            ' one again, after Enabled changes.
            If Not mImageList Is Nothing Then
                SetButtonState(mButtonState)
                ButtonRefresh()
            End If

        End If

    End Sub

#End Region

End Class
