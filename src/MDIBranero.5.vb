' Connects the main window's menu items and toolbar buttons to the form's worker routines, with
' one small handler for each control event. Most features follow one pattern: the Click handler
' calls the worker with MouseButtons.Left, and a MouseDown handler returns early unless the right
' button was pressed, then calls the same or a related worker with e.Button. The worker can
' therefore tell the two kinds of press apart by that argument. Many handlers list both a menu
' item and a toolbar button in Handles, so both controls run the same code. Most entries are
' selected by literal name strings or numeric codes, and closing the form passes control to
' Avslutaprog.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.Math
Partial Public Class MDIBranero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts on a right press only and calls Sokval_Spara with 1; the SokvalSparaSomMenu handler
    ''' below makes the same call with 2, so the worker tells the two items apart by that number
    ''' alone.
    ''' </summary>
    Private Sub SokvalSparaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SokvalSparaMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_Spara(1, e.Button)
    End Sub
    Private Sub SokvalSparaSomMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SokvalSparaSomMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_Spara(2, e.Button)
    End Sub
    ''' <summary>
    ''' The nine Sokinst items map one to one onto the indexes 1 to 9 given to Sokval_Oppna; for
    ''' example, a left click on Sokinst4 calls Sokval_Oppna(4, Left). Each further item would need
    ''' its own Click and MouseDown pair with the next number.
    ''' </summary>
    Private Sub Sokinst1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst1.Click
        Sokval_Oppna(1, MouseButtons.Left)
    End Sub
    Private Sub Sokinst2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst2.Click
        Sokval_Oppna(2, MouseButtons.Left)
    End Sub
    Private Sub Sokinst3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst3.Click
        Sokval_Oppna(3, MouseButtons.Left)
    End Sub
    Private Sub Sokinst4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst4.Click
        Sokval_Oppna(4, MouseButtons.Left)
    End Sub
    Private Sub Sokinst5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst5.Click
        Sokval_Oppna(5, MouseButtons.Left)
    End Sub
    Private Sub Sokinst6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst6.Click
        Sokval_Oppna(6, MouseButtons.Left)
    End Sub
    Private Sub Sokinst7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst7.Click
        Sokval_Oppna(7, MouseButtons.Left)
    End Sub
    Private Sub Sokinst8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst8.Click
        Sokval_Oppna(8, MouseButtons.Left)
    End Sub
    Private Sub Sokinst9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sokinst9.Click
        Sokval_Oppna(9, MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' On a right press, Sokval_TaBort receives the clicked item itself as well as its index, so
    ''' the control and the number must stay paired (Sokinst3 with 3, and so on); a mismatch would
    ''' give the worker one control but another index.
    ''' </summary>
    Private Sub Sokinst1Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst1.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst1, 1, e.Button)
    End Sub
    Private Sub Sokinst2Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst2.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst2, 2, e.Button)
    End Sub
    Private Sub Sokinst3Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst3.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst3, 3, e.Button)
    End Sub
    Private Sub Sokinst4Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst4.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst4, 4, e.Button)
    End Sub
    Private Sub Sokinst5Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst5.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst5, 5, e.Button)
    End Sub
    Private Sub Sokinst6Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst6.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst6, 6, e.Button)
    End Sub
    Private Sub Sokinst7Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst7.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst7, 7, e.Button)
    End Sub
    Private Sub Sokinst8Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst8.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst8, 8, e.Button)
    End Sub
    Private Sub Sokinst9Menu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sokinst9.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Sokval_TaBort(Sokinst9, 9, e.Button)
    End Sub
    ''' <summary>
    ''' Left empty because this entry's work is done in the MouseDown handler below, which responds
    ''' to every button.
    ''' </summary>
    Private Sub AnKartaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnKartaMenu.Click
    End Sub
    ''' <summary>
    ''' Has no button check, so a left, right or middle press on either the menu item or the toolbar
    ''' button reaches Anor. Anor receives the Tag of pRuta(0) and the actual button pressed.
    ''' </summary>
    Private Sub AnKartaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AnKartaMenu.MouseDown, AnkartaButton.MouseDown
        Anor(pRuta(0).Tag, e.Button)
    End Sub
    ''' <summary>
    ''' A left click and a right press both end in AnlinjeEgen and differ only in the button
    ''' argument.
    ''' </summary>
    Private Sub AnlinjeMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnlinjeMenu.Click
        AnlinjeEgen(MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' Right presses are filtered here so that a left press does not call AnlinjeEgen twice: once
    ''' from MouseDown and once from the Click handler above.
    ''' </summary>
    Private Sub EgenAnlinjeMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AnlinjeMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        AnlinjeEgen(e.Button)
    End Sub
    ''' <summary>
    ''' Each start entry calls Tavla_Starta with a literal name and two zero arguments. The same
    ''' spelling is passed to Installningar_Tavla_Ladda further down for that name's settings, so
    ''' renaming one means changing both places.
    ''' </summary>
    Private Sub AntavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntavlaMenu.Click, AntavlaButton.Click
        Tavla_Starta("Antavla", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub SolfjaderMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolfjaderMenu.Click, SolfjaderButton.Click
        ' The key contains ä ("Solfjäder"), and the settings handlers in this file use that exact
        ' spelling; an ASCII spelling such as "Solfjader" would be a different string.
        Tavla_Starta("Solfjäder", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub AntabellMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntabellMenu.Click, AntabellButton.Click
        Tavla_Starta("Antabell", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub FamiljeaktMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FamiljeaktMenu.Click, FamAktButton.Click
        Tavla_Starta("Familjeakt", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub AnsedelMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnsedelMenu.Click, AnsedelButton.Click
        Tavla_Starta("Ansedel", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub AttlingarMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AttlingarMenu.Click, AttlingarButton.Click
        ' The key begins with a capital Ä, matching the Installningar_Tavla_Ladda calls for
        ' "Ättlingar" below.
        Tavla_Starta("Ättlingar", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub StamtavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StamtavlaMenu.Click, StamtavlaButton.Click
        Tavla_Starta("Stamtavla", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub StamtabellMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StamtabellMenu.Click, StamtabellButton.Click
        Tavla_Starta("Stamtabell", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub KusintavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KusintavlaMenu.Click, KusinButton.Click
        Tavla_Starta("Kusintavla", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub FjarilstavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FjarilstavlaMenu.Click, FjarilButton.Click
        Tavla_Starta("Fjärilstavla", MouseButtons.Left, 0, 0)
    End Sub
    ''' <summary>
    ''' Ortstavla is opened only through its settings item in this file. A right press passes
    ''' e.Button and an empty third argument, the same as the left-click call further down except
    ''' for the button.
    ''' </summary>
    Private Sub InstOrtMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InstOrtMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Ortstavla", e.Button, "")
    End Sub
    ''' <summary>
    ''' Besides the settings item, this handler is attached to AntavlaMenu and AntavlaButton. A
    ''' right press on the entry that normally starts Antavla therefore calls
    ''' Installningar_Tavla_Ladda, while a left click still goes through the Click handler to
    ''' Tavla_Starta.
    ''' </summary>
    Private Sub InstAntavlaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AntavlaMenu.MouseDown, InstAntavlaMenu.MouseDown, AntavlaButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Antavla", e.Button, "")
    End Sub
    ''' <summary>
    ''' The same three-control wiring as Antavla: the start menu item, its settings item and its
    ''' toolbar button all share this right-press handler.
    ''' </summary>
    Private Sub InstSolfjaderMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SolfjaderMenu.MouseDown, SolfjaderButton.MouseDown, InstSolfjaderMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Solfjäder", e.Button, "")
    End Sub
    Private Sub InstAntabellMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AntabellMenu.MouseDown, InstAntabellMenu.MouseDown, AntabellButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Antabell", e.Button, "")
    End Sub
    Private Sub InstAnsedelMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AnsedelMenu.MouseDown, InstAnsedelMenu.MouseDown, AnsedelButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Ansedel", e.Button, "")
    End Sub
    ''' <summary>
    ''' The toolbar control here is FamAktButton, so the button name does not follow the menu name;
    ''' both still reach "Familjeakt".
    ''' </summary>
    Private Sub InstFamiljeaktMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FamiljeaktMenu.MouseDown, InstFamiljeaktMenu.MouseDown, FamAktButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Familjeakt", e.Button, "")
    End Sub
    Private Sub InstAttlingarMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AttlingarMenu.MouseDown, InstAttlingarMenu.MouseDown, AttlingarButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Ättlingar", e.Button, "")
    End Sub
    Private Sub InstStamtavlaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StamtavlaMenu.MouseDown, InstStamtavlaMenu.MouseDown, StamtavlaButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Stamtavla", e.Button, "")
    End Sub
    Private Sub InstStamtabellMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StamtabellMenu.MouseDown, InstStamtabellMenu.MouseDown, StamtabellButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Stamtabell", e.Button, "")
    End Sub
    ''' <summary>
    ''' Here the toolbar control is FjarilButton, and the key keeps the ä of "Fjärilstavla".
    ''' </summary>
    Private Sub InstFjarilstavlaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FjarilstavlaMenu.MouseDown, InstFjarilstavlaMenu.MouseDown, FjarilButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Fjärilstavla", e.Button, "")
    End Sub
    ''' <summary>
    ''' KusinButton is paired with KusintavlaMenu, and both lead to "Kusintavla".
    ''' </summary>
    Private Sub InstKusintavlaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KusintavlaMenu.MouseDown, InstKusintavlaMenu.MouseDown, KusinButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Kusintavla", e.Button, "")
    End Sub
    ''' <summary>
    ''' The settings items' Click handlers are the left-button counterparts of the MouseDown
    ''' handlers above. They use the same name key and an empty third argument, but pass
    ''' MouseButtons.Left instead of e.Button.
    ''' </summary>
    Private Sub InstOrtMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstOrtMenu.Click
        Installningar_Tavla_Ladda("Ortstavla", MouseButtons.Left, "")
    End Sub
    Private Sub InstAntavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstAntavlaMenu.Click
        Installningar_Tavla_Ladda("Antavla", MouseButtons.Left, "")
    End Sub
    Private Sub InstSolfjaderMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstSolfjaderMenu.Click
        Installningar_Tavla_Ladda("Solfjäder", MouseButtons.Left, "")
    End Sub
    Private Sub InstAntabellMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstAntabellMenu.Click
        Installningar_Tavla_Ladda("Antabell", MouseButtons.Left, "")
    End Sub
    Private Sub InstAnsedelMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstAnsedelMenu.Click
        Installningar_Tavla_Ladda("Ansedel", MouseButtons.Left, "")
    End Sub
    Private Sub InstFamiljeaktMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstFamiljeaktMenu.Click
        Installningar_Tavla_Ladda("Familjeakt", MouseButtons.Left, "")
    End Sub
    Private Sub InstAttlingarMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstAttlingarMenu.Click
        Installningar_Tavla_Ladda("Ättlingar", MouseButtons.Left, "")
    End Sub
    Private Sub InstStamtavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstStamtavlaMenu.Click
        Installningar_Tavla_Ladda("Stamtavla", MouseButtons.Left, "")
    End Sub
    Private Sub InstStamtabellMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstStamtabellMenu.Click
        Installningar_Tavla_Ladda("Stamtabell", MouseButtons.Left, "")
    End Sub
    Private Sub InstFjarilstavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstFjarilstavlaMenu.Click
        Installningar_Tavla_Ladda("Fjärilstavla", MouseButtons.Left, "")
    End Sub
    Private Sub InstKusintavlaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstKusintavlaMenu.Click
        Installningar_Tavla_Ladda("Kusintavla", MouseButtons.Left, "")
    End Sub
    ''' <summary>
    ''' The list entries use the same Tavla_Starta call shape as the entries above, with two zero
    ''' arguments.
    ''' </summary>
    Private Sub FodelselistaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FodelselistaMenu.Click, FodlistButton.Click
        Tavla_Starta("Födelselista", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub VigsellistaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VigsellistaMenu.Click, ViglistButton.Click
        Tavla_Starta("Vigsellista", MouseButtons.Left, 0, 0)
    End Sub
    ''' <summary>
    ''' The key is "Dödlista" with ö, and the same spelling is used in the settings handlers below.
    ''' </summary>
    Private Sub DodlistaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DodlistaMenu.Click, DodlistButton.Click
        Tavla_Starta("Dödlista", MouseButtons.Left, 0, 0)
    End Sub
    Private Sub InstFodelselistaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstFodelselistaMenu.Click
        Installningar_Tavla_Ladda("Födelselista", MouseButtons.Left, "")
    End Sub
    Private Sub InstVigsellistaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstVigsellistaMenu.Click
        Installningar_Tavla_Ladda("Vigsellista", MouseButtons.Left, "")
    End Sub
    Private Sub InstDodlistaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstDodlistaMenu.Click
        Installningar_Tavla_Ladda("Dödlista", MouseButtons.Left, "")
    End Sub
    ''' <summary>
    ''' As with the earlier entries, the list menu item, its settings item and its toolbar button
    ''' share one right-press handler. A right press on the list entry therefore opens its settings
    ''' instead of starting it.
    ''' </summary>
    Private Sub InstFodelselistaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FodelselistaMenu.MouseDown, InstFodelselistaMenu.MouseDown, FodlistButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Födelselista", e.Button, "")
    End Sub
    Private Sub InstVigsellistaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VigsellistaMenu.MouseDown, InstVigsellistaMenu.MouseDown, ViglistButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Vigsellista", e.Button, "")
    End Sub
    Private Sub InstDodlistaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DodlistaMenu.MouseDown, InstDodlistaMenu.MouseDown, DodlistButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Dödlista", e.Button, "")
    End Sub
    ''' <summary>
    ''' Help topics are chosen by literal keys. "Innehåll" can be reached from both
    ''' HjalpInnehallMenu and HjalpButton, and every help call passes Me as the owner.
    ''' </summary>
    Private Sub HjalpInnehallMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HjalpInnehallMenu.Click, HjalpButton.Click
        VisaHjalp(Me, MouseButtons.Left, "Innehåll")
    End Sub
    ''' <summary>
    ''' Filtered to the right button so that a left press runs VisaHjalp only once, through the
    ''' Click handler above.
    ''' </summary>
    Private Sub HjalpInnehall_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HjalpInnehallMenu.MouseDown, HjalpButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        VisaHjalp(Me, e.Button, "Innehåll")
    End Sub
    ''' <summary>
    ''' The "Index" and "Sök" topics have no toolbar button; only their menu items are hooked.
    ''' </summary>
    Private Sub HjalpIndexMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HjalpIndexMenu.Click
        VisaHjalp(Me, MouseButtons.Left, "Index")
    End Sub
    Private Sub HjalpSokMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HjalpSokMenu.Click
        VisaHjalp(Me, MouseButtons.Left, "Sök")
    End Sub
    Private Sub HjalpIndexMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HjalpIndexMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        VisaHjalp(Me, e.Button, "Index")
    End Sub
    Private Sub HjalpSokMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HjalpSokMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        VisaHjalp(Me, e.Button, "Sök")
    End Sub
    ''' <summary>
    ''' Left empty; VisaOmMedd runs from the MouseDown handler below.
    ''' </summary>
    Private Sub OmBraneroMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OmBraneroMenu.Click, OmBraneroButton.Click
    End Sub
    ''' <summary>
    ''' Has no button check, so any press on the menu item or OmBraneroButton calls VisaOmMedd,
    ''' which takes no button argument.
    ''' </summary>
    Private Sub OmBraneroMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OmBraneroMenu.MouseDown, OmBraneroButton.MouseDown
        VisaOmMedd()
    End Sub
    ''' <summary>
    ''' Here the help key is the item's own displayed Text, not a literal, so changing that caption
    ''' changes the topic that VisaHjalp receives.
    ''' </summary>
    Private Sub OmBraneroProMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OmBraneroProMenu.Click
        VisaHjalp(Me, MouseButtons.Left, OmBraneroProMenu.Text)
    End Sub
    Private Sub OmBraneroProMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OmBraneroProMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        ' Reads the caption at the moment of the press, so both buttons always pass the same key.
        VisaHjalp(Me, e.Button, OmBraneroProMenu.Text)
    End Sub
    Private Sub OmDatabasenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub OmDatabasenMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    ''' <summary>
    ''' Passes a literal web address to HyperJump, which handles opening it.
    ''' </summary>
    Private Sub BraneroPaNatetMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BraneroPaNatetMenu.Click
        HyperJump("www.genealogy-program.example")
    End Sub
    ''' <summary>
    ''' The page item and the group item below differ only in the address string given to HyperJump.
    ''' </summary>
    Private Sub BraneroPaFacebSidaMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BraneroPaFacebSidaMenu.Click
        HyperJump("www.facebook.com/groups/example-page/")
    End Sub
    Private Sub BraneroPaFacebGruppMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BraneroPaFacebGruppMenu.Click
        HyperJump("www.facebook.com/groups/example-group/")
    End Sub
    Private Sub BraneroLokaltMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BraneroLokaltMenu.Click
        ' Does nothing unless VBLäge is True; in any other state a click on this item has no
        ' effect.
        If VBLäge = True Then HyperJump("http://localhost/branero/")
    End Sub
    Private Sub BraneroPaNatetMenu_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BraneroPaNatetMenu.MouseDown
    End Sub
    Private Sub BraneroPaFacebookMenu_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BraneroPaFacebGruppMenu.MouseDown
    End Sub
    Private Sub BraneroLokaltMenu_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BraneroLokaltMenu.MouseDown
    End Sub
    ''' <summary>
    ''' Ladda_Forsamling is called first, and Forsamling is read only after it returns. After that,
    ''' a left click continues with ForsLista_Kolla, while the right press below continues with
    ''' ForsLista, so the two buttons lead to different follow-up calls on the same value.
    ''' </summary>
    Private Sub ForsamlingarMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForsamlingarMenu.Click, ForsamlingButton.Click
        Ladda_Forsamling(MouseButtons.Left)
        ForsLista_Kolla(Forsamling)
    End Sub
    ''' <summary>
    ''' Shared by the menu item and ForsamlingButton, so a right press on either one takes the
    ''' ForsLista path.
    ''' </summary>
    Private Sub Forsamlingar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ForsamlingarMenu.MouseDown, ForsamlingButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Forsamling(e.Button)
        ForsLista(Forsamling)
    End Sub
    ''' <summary>
    ''' Both entry points pass an empty string as the second argument of Ladda_Kalender; only the
    ''' button differs.
    ''' </summary>
    Private Sub KalenderMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KalenderMenu.Click, KalenderButton.Click
        Ladda_Kalender(MouseButtons.Left, "")
    End Sub
    Private Sub KalenderMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KalenderMenu.MouseDown, KalenderButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Kalender(e.Button, "")
    End Sub
    ''' <summary>
    ''' FornamnMenu and FornamnButton share both the click path and the right-press path.
    ''' </summary>
    Private Sub FornamnMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FornamnMenu.Click, FornamnButton.Click
        Ladda_Fornamn(MouseButtons.Left)
    End Sub
    Private Sub FornamnMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FornamnMenu.MouseDown, FornamnButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Fornamn(e.Button)
    End Sub
    ''' <summary>
    ''' KlicknDropMenu has no toolbar button, so only the menu item is hooked.
    ''' </summary>
    Private Sub KlicknDropMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KlicknDropMenu.Click
        Ladda_KlicknDrop(MouseButtons.Left)
    End Sub
    Private Sub KlicknDropMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KlicknDropMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_KlicknDrop(e.Button)
    End Sub
    ''' <summary>
    ''' This is a two-step sequence. AktuellPersonK_Ladda runs first, and only then is
    ''' AktuellPersonK read and passed to VisaNyPerson together with the Tag of pRuta(0) and True.
    ''' Reversing the steps would hand VisaNyPerson the value from before the load.
    ''' </summary>
    Private Sub AktpersKopiaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AktpersKopiaMenu.Click
        AktuellPersonK_Ladda(MouseButtons.Left)
        VisaNyPerson(AktuellPersonK, pRuta(0).Tag, True)
    End Sub
    ''' <summary>
    ''' The right press repeats both steps. Only the loader sees the button, and the VisaNyPerson
    ''' call is identical for both presses.
    ''' </summary>
    Private Sub AktpersKopiaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AktpersKopiaMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        AktuellPersonK_Ladda(e.Button)
        VisaNyPerson(AktuellPersonK, pRuta(0).Tag, True)
    End Sub
    ''' <summary>
    ''' Ladda_Relation takes a numeric code together with the item's caption. This file uses 9 here,
    ''' 11 for SlåSammanMenu and 12 for SlåSammanParMenu, and the caption is read from Text each
    ''' time the item is used.
    ''' </summary>
    Private Sub FosterbarnMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FosterbarnMenu.Click
        Ladda_Relation(9, FosterbarnMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub FosterbarnMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FosterbarnMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Relation(9, FosterbarnMenu.Text, e.Button)
    End Sub
    ''' <summary>
    ''' Calls the same worker with the same argument as VisaBildMenu_Click further down.
    ''' </summary>
    Private Sub BildFönster_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Ladda_BildFonster(MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' SokForalderButton handles both presses itself; there is no matching menu item in these
    ''' Handles clauses.
    ''' </summary>
    Private Sub SokForalderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SokForalderButton.Click
        Ladda_SokForalder(MouseButtons.Left)
    End Sub
    Private Sub SokForalderButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SokForalderButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_SokForalder(e.Button)
    End Sub
    ''' <summary>
    ''' Has no button check, so any press on the menu item or WebButton calls Ladda_WebFönster with
    ''' an empty string and the pressed button. WebFönsterBrowser is then sent to whatever
    ''' cmbWebFönster.Text holds after that call, with False as the third argument of Navigare.
    ''' </summary>
    Private Sub WebbFönsterMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WebbFönsterMenu.MouseDown, WebButton.MouseDown
        Ladda_WebFönster("", e.Button)
        Navigare(WebFönsterBrowser, cmbWebFönster.Text, False)
    End Sub
    ''' <summary>
    ''' Like the AnKartaMenu handler, this responds to every button and gives the Tag of pRuta(0) to
    ''' Attling, from either the menu item or AttlKartaButton.
    ''' </summary>
    Private Sub AttlingKartaMenu_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AttlingKartaMenu.MouseDown, AttlKartaButton.MouseDown
        Attling(pRuta(0).Tag, e.Button)
    End Sub
    Private Sub SparaHtmlMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SparaHtmlMenu.Click
        Ladda_Html(MouseButtons.Left)
    End Sub
    Private Sub SparaHtmlMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SparaHtmlMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Html(e.Button)
    End Sub
    ''' <summary>
    ''' A left click on GardButton comes here and calls Ladda_RefGardLista with tb(17). GardButton's
    ''' right press instead goes to GårdstavlaMenu_MouseDown below, so the toolbar button's two
    ''' presses reach different workers.
    ''' </summary>
    Private Sub RefGardMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GardButton.Click, RefGardMenu.Click
        Ladda_RefGardLista(tb(17), MouseButtons.Left, "")
    End Sub
    ''' <summary>
    ''' Only RefGardMenu is hooked for the right press here; GardButton is absent from this Handles
    ''' clause.
    ''' </summary>
    Private Sub RefGardMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RefGardMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_RefGardLista(tb(17), e.Button, "")
    End Sub
    ''' <summary>
    ''' The settings key "Gårdstavla" contains å, and the right-press handler below uses the same
    ''' spelling.
    ''' </summary>
    Private Sub InstGårdMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstGårdMenu.Click
        Installningar_Tavla_Ladda("Gårdstavla", MouseButtons.Left, "")
    End Sub
    ''' <summary>
    ''' Serves both GardButton and InstGårdMenu, so a right press on the toolbar button opens the
    ''' Gårdstavla settings rather than the list.
    ''' </summary>
    Private Sub GårdstavlaMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GardButton.MouseDown, InstGårdMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Installningar_Tavla_Ladda("Gårdstavla", e.Button, "")
    End Sub
    ''' <summary>
    ''' The menu item and BildButton share this left-click path; their right presses are handled
    ''' just below.
    ''' </summary>
    Private Sub VisaBildMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VisaBildMenu.Click, BildButton.Click
        Ladda_BildFonster(MouseButtons.Left)
    End Sub
    Private Sub VisaBildMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VisaBildMenu.MouseDown, BildButton.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_BildFonster(e.Button)
    End Sub
    ''' <summary>
    ''' Joins "Explorer.exe", one space and the folder that FilKatalog returns for DBName into a
    ''' single command string, then passes it to HyperJump. For example, if FilKatalog returned
    ''' C:\Data, HyperJump would receive "Explorer.exe C:\Data".
    ''' </summary>
    Private Sub UtforskarenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UtforskarenMenu.Click
        HyperJump("Explorer.exe " & FilKatalog(DBName))
    End Sub
    ''' <summary>
    ''' Code 11 tells Ladda_Relation which action to run, and the item's caption is passed with it.
    ''' </summary>
    Private Sub SlåSammanMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlåSammanMenu.Click
        Ladda_Relation(11, SlåSammanMenu.Text, MouseButtons.Left)
    End Sub
    Private Sub SlåSammanMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SlåSammanMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Relation(11, SlåSammanMenu.Text, e.Button)
    End Sub
    ''' <summary>
    ''' Runs whenever the main form closes, and always passes MouseButtons.Left to Avslutaprog.
    ''' Because e is never touched here, this handler does not cancel the close itself.
    ''' </summary>
    Private Sub MDIBranero_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Avslutaprog(MouseButtons.Left)
    End Sub
    Private Sub MDIBranero_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    End Sub
    ''' <summary>
    ''' Calls Nyckel_Kolla with True and no button argument, so only a plain click on this item
    ''' reaches it.
    ''' </summary>
    Private Sub UndAnvändareKodMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles undAnvändareKodMenu.Click
        Nyckel_Kolla(True)
    End Sub
    ''' <summary>
    ''' Code 12 goes with SlåSammanParMenu, and the item's Text goes with it, on the same pattern as
    ''' codes 9 and 11 above.
    ''' </summary>
    Private Sub SlåSammanParMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlåSammanParMenu.Click
        Ladda_Relation(12, SlåSammanParMenu.Text, MouseButtons.Left)
    End Sub
    ''' <summary>
    ''' The right press sends the same code and caption with e.Button, so Ladda_Relation can tell
    ''' the two presses apart only by the button.
    ''' </summary>
    Private Sub SlåSammanParMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SlåSammanParMenu.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Ladda_Relation(12, SlåSammanParMenu.Text, e.Button)
    End Sub
End Class
