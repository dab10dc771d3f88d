' Drives the main menu window: a tree of menu nodes on the left, a list of the selected node's
' children on the right, a draggable splitter between them, and a column of "fast function"
' buttons bound to menu rows. Menu rows come from the Menu and FunzioneVeloce tables through the
' shared oDb connection. A leaf is launched when a tree node is activated by Enter or
' double-click: its stored command is deciphered and passed to Lanciaprogramma, which records the
' started process id in ProgrammiAttivi. Closing the form checks those ids and asks for
' confirmation while any of them is still running.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

''' <summary>
''' Minimum distance in twips from either form edge; MouseMove keeps the splitter preview inside
''' this margin.
''' </summary>
Const sglSplitLimit As Short = 3450
Dim PrimaVolta As Short
Dim mbMoving As Boolean '  /* indicates if user is moving the splitter */
''' <summary>
''' Slot number used as FunzioneVeloce.Indice by the assign and remove handlers, so it must name the
''' button the user is acting on before either handler runs.
''' </summary>
Dim m_CurrentFFSelected As Integer
''' <summary>
''' Set to 1 by Enter or double-click on the tree so that sbLoadLeaf launches the node when it has
''' no children. It is reset to 0 when children are listed and by StartProgramma, so a plain single
''' click on a leaf never launches anything.
''' </summary>
Dim AvviaProgramma As Integer = 0
''' <summary>
''' Process ids returned by Shell, each zero-padded to six digits and concatenated with no
''' separator; frmMain_Closing reads it back in six-character steps.
''' </summary>
Dim ProgrammiAttivi As String

	Private Shared m_vb6FormDefInstance As frmMain
	Private Shared m_InitializingDefInstance As Boolean

	''' <summary>
	''' Creates the form lazily and recreates it after disposal, so callers always receive a usable
	''' instance; the initializing flag is true only while the constructor runs.
	''' </summary>
	Public Shared Property DefInstance() As frmMain
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMain()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmMain)
			m_vb6FormDefInstance = Value
		End Set
	End Property

    Private Sub cmdFastFunction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFastFunction.Click
        ' GetIndex maps the clicked control back to its array slot; the slot's Tag holds the
        ' deciphered command line set by sbLoadFastFunctionButtons.
        Dim Index As Short = cmdFastFunction.GetIndex(eventSender)
        Lanciaprogramma(cmdFastFunction(Index).Tag)
    End Sub

	Private Sub cmdFastFunction_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdFastFunction.MouseUp
	End Sub

    ''' <summary>
    ''' Opening the popup runs the same selection dialog as clicking the item.
    ''' </summary>
    Public Sub FFAssegna_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FFAssegna.Popup
        FFAssegna_Click(eventSender, eventArgs)
    End Sub

    Public Sub FFAssegna_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FFAssegna.Click
        Dim frmSelezionaVoceMenu As New frmSelezionaVoceMenu
        Call frmSelezionaVoceMenu.ShowDialog
        ' An IDMenu above zero means a menu entry was chosen. Deleting before inserting keeps at
        ' most one row per slot, and the buttons are then rebuilt from the table.
        If frmSelezionaVoceMenu.IDMenu > 0 Then
            oDb.Execute("DELETE FROM FunzioneVeloce WHERE Indice = " & m_CurrentFFSelected)
            oDb.Execute("INSERT INTO FunzioneVeloce (Indice, IDMenu) VALUES (" & m_CurrentFFSelected & ", " & frmSelezionaVoceMenu.IDMenu & ")")
            
            Call sbLoadFastFunctionButtons()
        End If
        frmSelezionaVoceMenu = Nothing
    End Sub

	
    Public Sub FFRimuovi_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FFRimuovi.Popup
        FFRimuovi_Click(eventSender, eventArgs)
    End Sub
	
    Public Sub FFRimuovi_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FFRimuovi.Click
        ' DefaultButton2 makes "No" the default answer, so pressing Enter keeps the association.
        If MsgBox("Si è sicuri di voler eliminare l'associazione della funzionalità?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, System.Reflection.Assembly.GetExecutingAssembly().GetName.Name) = MsgBoxResult.Yes Then
            oDb.Execute("DELETE FROM FunzioneVeloce WHERE Indice = " & m_CurrentFFSelected)
            Call sbLoadFastFunctionButtons()
        End If
    End Sub

	
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Fills Personalizza only when it is empty, using the first four characters of the
		' trimmed, upper-cased activation key field.
		If Personalizza = "" Then Personalizza = VB.Left(UCase(RTrim(KeyAttivazione.rs)), 4)
	End Sub
	
	Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
	End Sub
	
	Private Sub lvListView_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvListView.DblClick
		sbOpenLVWCommand()
	End Sub
	
	Private Sub lvListView_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ListViewEvents_KeyPressEvent) Handles lvListView.KeyPressEvent
		If eventArgs.keyAscii = 13 Then
			sbOpenLVWCommand()
		End If
	End Sub
	
	Private Sub lvListView_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ListViewEvents_KeyUpEvent) Handles lvListView.KeyUpEvent
		
		Select Case eventArgs.keyCode
			' Return and the arrow keys send focus back to the tree; any focus failure is ignored.
			Case System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Left
                On Error Resume Next                
                tvTreeView.Focus()
		End Select
	End Sub
	
	Private Sub mnuViewStatusBar_Click()
        SizeControls(VB6.PixelsToTwipsX(imgSplitter.Left))
	End Sub
	
	Private Sub mnuViewToolbar_Click()
	End Sub
	
	Private Sub imgSplitter_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgSplitter.MouseDown
		' Button, Shift and Y are computed but not used here. The preview picture is laid over the
		' splitter at half its width and 20 twips shorter.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        With imgSplitter
			picSplitter.SetBounds(.Left, .Top, VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) \ 2), VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Height) - 20))
		End With
		picSplitter.Visible = True
		mbMoving = True
	End Sub
	
	Private Sub imgSplitter_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgSplitter.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		Dim sglPos As Single
		
		If mbMoving Then
            ' X is relative to the splitter, so adding its Left gives a form position. With a
            ' 12000-twip form: 2000 is clamped to 3450, 9000 is clamped to 12000 - 3450 = 8550,
            ' and 5000 is kept.
            sglPos = X + VB6.PixelsToTwipsX(imgSplitter.Left)
			If sglPos < sglSplitLimit Then
				picSplitter.Left = VB6.TwipsToPixelsX(sglSplitLimit)
			ElseIf sglPos > VB6.PixelsToTwipsX(Me.Width) - sglSplitLimit Then 
				picSplitter.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - sglSplitLimit)
			Else
				picSplitter.Left = VB6.TwipsToPixelsX(sglPos)
			End If
		End If
	End Sub
	
	Private Sub imgSplitter_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgSplitter.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        ' Commits the preview position as the new split; SizeControls then applies its own
        ' 1500-twip clamp.
        SizeControls(VB6.PixelsToTwipsX(picSplitter.Left))
		picSplitter.Visible = False
		mbMoving = False
	End Sub
	
    Private Sub tbToolBar_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.IToolbarEvents_ButtonClickEvent)
        Select Case UCase(eventArgs.button.Key)
			Case "GESTIONEMENU"
			Case "GESTIONEUTENTI"
			Case "MANUALEDUSO"                
                On Error Resume Next
                Shell(GeneraleSanto.DirectoryLavoro & "\manuale\AVVIO.BAT", AppWinStyle.Hide)
                On Error GoTo 0
        End Select
	End Sub
	
	Private Sub mnuFileClose_Click()		
		Me.Close()
	End Sub


    Private Sub sbLoadMainMenu()

        '/* Add Collection Headers */
        With lvListView
            ' Adds one column header, 5000 twips wide, to the list.
            .ColumnHeaders.Add(, , "Funzionalità", 5000)
        End With
    End Sub
	
	Private Sub tvTreeView_Collapse(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ITreeViewEvents_CollapseEvent) Handles tvTreeView.Collapse
		' Swaps the folder icon on collapse; Expand does the reverse, and nodes with other images
		' are left alone.
		If eventArgs.node.Image = "FOLDEROPEN" Then eventArgs.node.Image = "FOLDER"
	End Sub
	
	Private Sub tvTreeView_Expand(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ITreeViewEvents_ExpandEvent) Handles tvTreeView.Expand
		If eventArgs.node.Image = "FOLDER" Then eventArgs.node.Image = "FOLDEROPEN"
	End Sub
	
    Private Sub tvTreeView_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ITreeViewEvents_KeyUpEvent) Handles tvTreeView.KeyUpEvent
        Select Case eventArgs.keyCode
                
            Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                On Error Resume Next
                lvListView.Focus()
                lvListView.GetFirstVisible()
            Case System.Windows.Forms.Keys.Enter
                ' Sets the launch flag before simulating a node click, so sbLoadLeaf starts the
                ' program if the node turns out to be a leaf.
                AvviaProgramma = 1
                tvTreeView_NodeClick(tvTreeView, New AxMSComctlLib.ITreeViewEvents_NodeClickEvent(tvTreeView.SelectedItem))

        End Select
	End Sub
	
    Private Sub tvTreeView_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.ITreeViewEvents_NodeClickEvent) Handles tvTreeView.NodeClick
        If eventArgs.node Is Nothing Then Exit Sub
		' Node keys are "K" followed by the menu id, so "K42" becomes 42. The currently selected
		' item is read rather than the event's node, and the list's Tag remembers the key of the
		' node last opened.
		Call sbLoadLeaf(Val(Replace(tvTreeView.SelectedItem.Key, "K", "")))
        lvListView.Tag = eventArgs.node.Key
    End Sub
	
    ''' <summary>
    ''' Only "PERMESSI" has an action; the other listed keys and unknown keys return without doing
    ''' anything.
    ''' </summary>
    Private Sub sbOpenCommand(ByVal Key As String)
        Select Case Key
            Case "UTENTI"
                Exit Sub
            Case "PERMESSI"
                oPermission.Show()
            Case "MENU"
                Exit Sub
        End Select
    End Sub

    Private Sub sbLoadLeaf(ByVal IDMenuPadre As Integer)
        Dim Item As MSComctlLib.ListItem
        Dim rs As ADODB.Recordset
        Dim Chiave As String
        Dim strSQL As String
        strSQL = "SELECT Menu.* FROM Menu"
        ' Selects the children of the given node, ordered by ordine and then IDMenu.
        strSQL = strSQL & " WHERE NOT IDMenuPadre IS NULL AND IDMenuPadre = " & IDMenuPadre
        strSQL = strSQL & " ORDER BY  ordine,IDMenu"
        rs = New ADODB.Recordset
        rs.Open(strSQL, oDb)

        ' An empty result means the node is a leaf. The list keeps its previous contents and a
        ' program starts only if the launch flag was set.
        If rs.EOF Then
            If AvviaProgramma = 1 Then
                StartProgramma(IDMenuPadre)
            End If
        Else
            AvviaProgramma = 0
            lvListView.ListItems.Clear()
            Do While Not rs.EOF
                With tvTreeView
                    ' List keys reuse the "K" plus IDMenu form of the tree keys; Tag keeps the
                    ' row's Chiave for later use.
                    Item = lvListView.ListItems.Add(, "K" & rs.Fields("IDMenu").Value)
                    Item.Text = GetNotNullValue(rs.Fields("Menu").Value)
                    Item.Tag = GetNotNullValue(rs.Fields("Chiave").Value)
                    Chiave = GetNotNullValue(rs.Fields("ChiaveIcona").Value)
                    If Len(Chiave) > 0 Then
                        Item.SmallIcon = Chiave
                        Item.Icon = Chiave
                    End If
                End With
                rs.MoveNext()
            Loop
            ' Sorting by the control's sort settings can reorder items away from the SQL ORDER BY.
            ' The two Arrange assignments run one after the other, so lvwAutoTop is the setting
            ' that remains.
            lvListView.Sorted = True
            lvListView.Arrange = MSComctlLib.ListArrangeConstants.lvwAutoLeft
            lvListView.Arrange = MSComctlLib.ListArrangeConstants.lvwAutoTop
        End If
        rs.Close()
        rs = Nothing
    End Sub

    Private Sub sbVisualizzaContesto()
        ' Shows field 1 of the company record; field 0 is the code passed on program command
        ' lines.
        lblSocieta.Text = Azienda.Fields(1).Value
        lblUtente.Text = UserName
        lblLicenza.Text = KeyAttivazione.Ril & " " & KeyAttivazione.rs
    End Sub

    Private Sub sbLoadFastFunctionButtons()
        Dim strSQL As String
        Dim rs As ADODB.Recordset
        Dim fnLeft As Double
        Dim fnTop As Double
        Dim indice As Short
        Dim i As Integer
        Dim idMenu As Integer
        Dim sp As String
        Dim ch As String
        ' Buttons start at Picture1's top, 40 twips to the right of it, and stack downward.
        fnTop = VB6.PixelsToTwipsY(Picture1.Top)
        fnLeft = VB6.PixelsToTwipsX(Picture1.Left) + VB6.PixelsToTwipsX(Picture1.Width) + 40

        ' Resets slots 0 to 100 and makes each visible with an empty Tag and image, so slots
        ' without a table row appear blank. Errors in any statement are skipped for that slot.
        ' Wrap example: top 500, button height 400, pctLogo2 top 1500. The top moves from 500 to
        ' 900 (900 + 400 is not past 1500), then to 1300 (1300 + 400 = 1700 passes 1500), so the
        ' top resets to 500 and the next column starts one button-width to the right.
        For indice = 0 To 100
            On Error Resume Next
            cmdFastFunction.Load(indice)
            cmdFastFunction(indice).Left = VB6.TwipsToPixelsX(fnLeft)
            cmdFastFunction(indice).Top = VB6.TwipsToPixelsY(fnTop)
            cmdFastFunction(indice).Parent = cmdFastFunction(indice - 1).Parent
            cmdFastFunction(indice).Visible = True
            cmdFastFunction(indice).Tag = ""
            cmdFastFunction(indice).Image = Nothing

            fnTop = fnTop + VB6.PixelsToTwipsY(cmdFastFunction(indice).Height)
            If fnTop + VB6.PixelsToTwipsY(cmdFastFunction(indice).Height) > VB6.PixelsToTwipsY(pctLogo2.Top) Then
                fnTop = VB6.PixelsToTwipsY(Picture1.Top)
                fnLeft = fnLeft + VB6.PixelsToTwipsX(cmdFastFunction(indice).Width)
            End If
            On Error GoTo 0
        Next


        strSQL = "SELECT Indice, Menu.IDMenu, Chiave, ChiaveIcona, DescrizioneRidotta,programmaesterno,livello"
        strSQL = strSQL & " FROM FunzioneVeloce INNER JOIN Menu"
        ' Only menu rows whose livello is at least the user's level qualify. Rows owned by the
        ' user take precedence over group rows; group rows are used only for a positive IDGroup;
        ' otherwise no owner filter is added.
        strSQL = strSQL & " ON FunzioneVeloce.IDMenu = Menu.IDMenu and menu.livello>=" & Format(IDLivello, "")
        If fnExistMenu(0, IDUser) Then
            strSQL = strSQL & " and menu.idutente=" & Format(IDUser, "")
        Else
            If fnExistMenu(IDGroup, 0) And IDGroup > 0 Then
                strSQL = strSQL & " and menu.idgruppo=" & Format(IDGroup, "")
            End If
        End If
        rs = New ADODB.Recordset
        rs.Open(strSQL, oDb)
        Do While Not rs.EOF
            ' The row's Indice chooses which button receives its text, command and icon.
            With cmdFastFunction(rs.Fields("Indice").Value)
                .ImageList = ImageList1
                .Text = GetNotNullValue(rs.Fields("DescrizioneRidotta").Value)
                sp = GetNotNullValue(rs.Fields("programmaesterno").Value)
                i = rs.Fields("livello").Value
                idMenu = rs.Fields("idmenu").Value
                ' The decipher key is the activation Ril value, then livello, then idmenu, as
                ' plain text. StartProgramma builds the same key, so both paths decipher a command
                ' identically.
                ch = KeyAttivazione.Ril & Format(i, "") & Format(idMenu, "")
                .Tag = Decifrare(sp, ch)

                If Len(GetNotNullValue(rs.Fields("ChiaveIcona").Value)) > 0 Then
                    On Error Resume Next
                    ' An unrecognized icon key yields index 0; any error assigning the index is
                    ' ignored.
                    .ImageIndex = DammiIndice(rs.Fields("ChiaveIcona").Value)
                    On Error GoTo 0
                End If
            End With

            rs.MoveNext()

        Loop
        rs.Close()
        rs = Nothing
    End Sub


	'UPGRADE_WARNING: Form event frmMain.Resize has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
    Private Sub frmMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' This constitutes the entire form resize logic. Since
        'there is no error trapping anywhere, most of these
        'lines include "On Error Resume Next" to bypass sizing
        'errors in case the form gets too small.
        On Error Resume Next
        ' Skipped while minimized. Otherwise the form is kept at least 10000 by 6500 twips, and
        ' the split is placed at 35% of the width; for example, a 12000-twip form splits at 4200.
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            ' Size the controls to fit on the form.
            ' Just call the sizing routine, passing it the width of the form.
            If VB6.PixelsToTwipsX(Me.Width) < 10000 Then Me.Width = VB6.TwipsToPixelsX(10000)
            If VB6.PixelsToTwipsX(Me.Width) < 6900 Then Me.Width = VB6.TwipsToPixelsX(6900)
            If VB6.PixelsToTwipsY(Me.Height) < 6500 Then Me.Height = VB6.TwipsToPixelsY(6500)

            SizeControls((VB6.PixelsToTwipsX(Me.Width) * 35 / 100))
        End If
    End Sub
	
	''' <summary>
	''' X is passed ByRef, so the clamp below also changes the caller's variable. Example: with a
	''' 12000-twip form, an X of 11000 becomes 10500 and an X of 800 becomes 1500.
	''' </summary>
	Public Sub SizeControls(ByRef X As Double)
        Dim StatusBarHeight As Double
        ' This constitutes the entire form resize logic. Since
        'there is no error trapping anywhere, most of these
        'lines include "On Error Resume Next" to bypass sizing
        'errors in case the form gets too small.
        On Error Resume Next
        ' Extract the statusbar height from the form.
        If sbStatusBar.Visible Then StatusBarHeight = VB6.PixelsToTwipsY(sbStatusBar.Height)
        ' Size the TreeView and the ListView controls so
        'that the splitter remains between the two.
        If X < 1500 Then X = 1500
        If X > VB6.PixelsToTwipsX(Me.Width) - 1500 Then X = VB6.PixelsToTwipsX(Me.Width) - 1500
        ' Set up the widths of the two controls and the spliter.
        tvTreeView.Width = VB6.TwipsToPixelsX(X)

        imgSplitter.Left = VB6.TwipsToPixelsX(X)
        Picture1.Left = VB6.TwipsToPixelsX(X + 40)
        ' The right pane is always 35% of the form width, whatever X is; the list inside it is 50
        ' twips narrower.
        Picture1.Width = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Me.Width) * 35 / 100))
        lvListView.Left = 0
        lvListView.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 50)

        lblTitle(0).Width = tvTreeView.Width

        lblTitle(1).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Left) + 20)
        lblTitle(1).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - (VB6.PixelsToTwipsX(tvTreeView.Width) + 140))
        If tbToolBar.Visible Then
            ' The toolbar height cancels out, so both branches place the tree directly below
            ' picTitles.
            tvTreeView.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tbToolBar.Height) + VB6.PixelsToTwipsY(picTitles.Height) - VB6.PixelsToTwipsY(tbToolBar.Height))
        Else
            tvTreeView.Top = picTitles.Height
        End If
        Picture1.Top = tvTreeView.Top
        lvListView.Top = 0


        ' The tree first fills the space from below picTitles down to the status bar. It is then
        ' shortened by Panel1's height, and Panel1 is moved into the freed strip beneath it.
        tvTreeView.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - (VB6.PixelsToTwipsY(picTitles.Top) + VB6.PixelsToTwipsY(picTitles.Height) + StatusBarHeight))
        Picture1.Height = tvTreeView.Height
        imgSplitter.Top = tvTreeView.Top
        imgSplitter.Height = tvTreeView.Height
        Panel1.SetBounds(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(tvTreeView.Left) + 50), VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tvTreeView.Top) + VB6.PixelsToTwipsY(tvTreeView.Height) - VB6.PixelsToTwipsY(pctLogo.Height) - 350), 0, 0, Windows.Forms.BoundsSpecified.Location)
        tvTreeView.Height = tvTreeView.Height - Panel1.Height
        ' pctLogo2 sits just above the status bar, aligned with the right pane and as wide as the
        ' right title; the list ends 30 twips above it.
        pctLogo2.SetBounds(Picture1.Left, VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - StatusBarHeight - VB6.PixelsToTwipsY(pctLogo2.Height)), lblTitle(1).Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
        Panel1.Width = pctLogo2.Left - 10
        Panel1.Top = (tvTreeView.Height + tvTreeView.Top)
        Image1.SetBounds(0, 0, 0, 0, Windows.Forms.BoundsSpecified.Location)
        lvListView.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(pctLogo2.Top) - VB6.PixelsToTwipsY(Picture1.Top) - 30)
    End Sub
	
	''' <summary>
	''' A command without "directorylavoro" is appended to DirectoryLavoro as given. Otherwise the
	''' text from the first backslash is kept and cut two characters before any comma. A
	''' fixed-length span starting at "/AZ:" and another at "/PS:" are removed, and DirectoryLavoro
	''' is prefixed.
	''' </summary>
	Public Sub Lanciaprogramma(ByRef pr As String)
		Dim commandLine As String
		Dim irc As Integer
		Dim k As Short
		
		k = InStr(LCase(pr), "directorylavoro")
		If k = 0 Then
            commandLine = DirectoryLavoro & pr
		Else
			k = InStr(LCase(pr), "\")
			commandLine = Mid(pr, k)
			k = InStr(LCase(commandLine), ",")
			If k > 0 Then commandLine = VB.Left(commandLine, k - 2)
			k = InStr(UCase(commandLine), "/AZ:")
			commandLine = VB.Left(commandLine, k - 1) & Mid(commandLine, k + 22)
			k = InStr(UCase(commandLine), "/PS:")
			commandLine = VB.Left(commandLine, k - 1) & Mid(commandLine, k + 24)
            commandLine = DirectoryLavoro & commandLine
		End If
		irc = 0
		On Error Resume Next
        ' Adds the current company code, Personalizza and a user tag built from group and user
        ' ids, each four digits: group 3 and user 12 give "/UT:00030012". Launch errors leave irc
        ' at 0.
        irc = Shell(commandLine & " /AZ:" + Azienda.Fields(0).Value + " /PS:" + Personalizza + " /UT:" + Format(IDGroup, "0000") + Format(IDUser, "0000"), 1)
		On Error GoTo 0
		If irc > 0 Then
			' Only a positive process id is recorded, six digits wide, for the check made on
			' closing.
			ProgrammiAttivi = ProgrammiAttivi & Format(irc, "000000")
		End If
	End Sub
	
	''' <summary>
	''' Case-insensitive map from icon key to ImageList1 index; unknown keys give 0.
	''' </summary>
	Function DammiIndice(ByVal chiaveIcona As String) As Integer
		Dim tmp As Integer
		tmp = 0
		Select Case UCase(chiaveIcona)
			Case "FOLDEROPEN"
				tmp = 1
			Case "LEAF"
				tmp = 2
			Case "LEAF2"
				tmp = 3
		End Select
		DammiIndice = tmp
	End Function

 Private Sub _cmdFastFunction_20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdFastFunction_20.Click

 End Sub


 Private Sub tbToolBar_ButtonClick_1(ByVal sender As System.Object, ByVal e As AxMSComctlLib.IToolbarEvents_ButtonClickEvent) Handles tbToolBar.ButtonClick
  Select Case UCase(e.button.Key)
   Case "GESTIONEMENU"
    ' Both management programs receive the company code from field 0; the menu tool runs hidden
    ' and the users tool runs maximized.
    Shell(GeneraleSanto.DirectoryLavoro + "\evnorelutenti /az:" + Azienda.Fields(0).Value + " /pr:menu /ch:elvelix2004", AppWinStyle.Hide)
   Case "GESTIONEUTENTI"
    Shell(GeneraleSanto.DirectoryLavoro + "\evnorelutenti /az:" + Azienda.Fields(0).Value + " /pr:utenti /ch:elvelix2004", AppWinStyle.MaximizedFocus)
   Case "MANUALEDUSO"
    On Error Resume Next
    Shell(GeneraleSanto.DirectoryLavoro & "\manuale\AVVIO.BAT", AppWinStyle.Hide)
    On Error GoTo 0
   Case "CAMBIAAZIENDA"
    ' The header labels are refreshed once the company dialog closes, so they show the newly
    ' chosen company.
    My.Forms.FRMSELAZIENDA.ShowDialog()
   
    sbVisualizzaContesto()
  End Select
 End Sub


 Private Sub StartProgramma(ByVal IDMenuPadre As Integer)
  Dim Item As MSComctlLib.ListItem
  Dim rs As ADODB.Recordset
  Dim Chiave As String
  Dim ChiaveIcona As String
  Dim strSQL As String
  strSQL = "SELECT * FROM Menu"
  strSQL = strSQL & " WHERE  IDMenu = " & IDMenuPadre
    rs = New ADODB.Recordset
    rs.Open(strSQL, oDb)
    
   ' Field 10 of the Menu row holds the enciphered command. It is deciphered with the same Ril,
   ' livello and idmenu key used for the fast buttons.
   Chiave = rs.Fields(10).Value
   ChiaveIcona = KeyAttivazione.Ril & Format(rs.Fields("livello").Value, "") & Format(rs.Fields("idmenu").Value, "")
   Call Lanciaprogramma(Decifrare(Chiave, ChiaveIcona))

   rs.Close()
  rs = Nothing
  ' Clears the launch flag so the next single click only browses.
  AvviaProgramma = 0

 End Sub


 Private Sub tvTreeView_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvTreeView.DblClick
  ' Double-click behaves like Enter: it arms the launch flag and then runs the node-click logic.
  AvviaProgramma = 1
  tvTreeView_NodeClick(tvTreeView, New AxMSComctlLib.ITreeViewEvents_NodeClickEvent(tvTreeView.SelectedItem))
 End Sub

 Private Sub tvTreeView_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As AxMSComctlLib.ITreeViewEvents_BeforeLabelEditEvent) Handles tvTreeView.BeforeLabelEdit

 End Sub

 Private Sub frmMain_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
  Dim i As Integer
  Dim j As Integer
LoopBlock:
  ' Each entry is six digits. AppActivate fails for a process that is no longer running, and that
  ' failure jumps to ErrorBlock.
  For i = 1 To Len(ProgrammiAttivi)
   j = Val(Mid(ProgrammiAttivi, i, 6))
   On Error GoTo ErrorBlock
   AppActivate(j)
   On Error GoTo 0
   ' Together with the loop's own step of 1, this advances one full six-character entry.
   i = i + 5
  Next
  ' Any ids still present belong to processes that responded to AppActivate, so the user must
  ' confirm before the close continues.
  If Len(ProgrammiAttivi) > 0 Then
   If MsgBox("Attenzione ci sono programmi ancora attivi, vuoi proseguire lo stesso ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
    e.Cancel = True
   End If
  End If
  Exit Sub
ErrorBlock:
  Err.Clear()
  ' Removes the failed six-character entry and restarts the scan from the beginning. Example: in
  ' "001234005678", if 1234 has ended, the string becomes "005678" and the loop runs again over
  ' it.
  ProgrammiAttivi = VB.Left(ProgrammiAttivi, i - 1) & Mid(ProgrammiAttivi, i + 6)
  Resume LoopBlock
 End Sub
End Class
