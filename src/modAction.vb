''' <summary>
''' Declares the catalogue of day actions as an enum whose values 0 to 27 double as array indexes,
''' with ACTION_NO_ACTION (28) one past the last real action. Each action gets a one-character key
''' constant, and cKeyAction1Letter lists those keys in enum order so that a key's position is its
''' action value. The eNo arrays and eActionSelectable name subsets of actions, each paired with a
''' COUNT_ constant or key string that states its size. The per-action tables at the end are only
''' sized here, with upper bound COUNT_ACTION - 1, or COUNT_ACTION where a slot for ACTION_NO_ACTION
''' is kept. Adding an action means updating the enum, COUNT_ACTION, both key arrays and every
''' subset whose count constant has to keep matching.
''' </summary>
Module modAction

    ''' <summary>
    ''' Values run from 0 with no gaps, so an Action converts straight to an index into the tables
    ''' sized by COUNT_ACTION.
    ''' </summary>
    Friend Enum Action

        ' --- CUMUL_MOIS
        ACTION_CUMUL_MOIS = 0

        ' --- ABSENCE_MOIS

        ' ----- Position 1
        ACTION_CONGE = 1
        ACTION_RTT_SALARIE = 2
        ACTION_RTT_ENTREPRISE = 3
        ACTION_COMPENSATEUR = 4

        ' ----- Position 2
        ACTION_MALADIE = 5
        ACTION_ANCIENNETE = 6
        ACTION_CONGE_EXCEPTIONNEL = 7
        ACTION_FRACTIONNEMENT = 8

        ' --- ABSENCE_JOUR

        ' ----- Position 3
        ACTION_FORMATION = 9
        ACTION_DELEGATION = 10
        ACTION_RECUPERATION = 11

        ' ----- Position 4
        ACTION_NON_PAYE = 12
        ACTION_GREVE_NON_PAYEE = 13
        ACTION_GREVE_PAYEE = 14
        ACTION_TRAVAIL_EXCEPTIONNEL = 15
        ACTION_FERIE = 16
        ACTION_REPOS_HEBDOMADAIRE = 17
        ACTION_TRAVAILLE = 18

        ' ----- Position 6
        ACTION_DEDUCTION = 19

        ' --- Jour spéciaux non payés

        ' ----- Position 5
        ACTION_NON_TRAVAILLE = 20

        ' --- Jour mixte et vacance

        ' ----- Position 6
        ACTION_MIXTE = 21

        ' ----- Position 7
        ACTION_VACANCE = 22
        ACTION_VACANCE2 = 23
        ACTION_VACANCE3 = 24
        ACTION_VACANCE2Z = 25
        ACTION_VACANCE3Z = 26
        ACTION_BORDURE_NON_VACANCE = 27

        ''' <summary>
        ''' Equals COUNT_ACTION, so it is the first value outside the 0 to 27 range of the tables
        ''' sized COUNT_ACTION - 1; only cAction1Letter, sAction2Letters and cKeyAction1LetterAll
        ''' have a slot at index 28.
        ''' </summary>
        ACTION_NO_ACTION = 28

    End Enum

    ''' <summary>
    ''' Counts the real actions, ACTION_CUMUL_MOIS (0) through ACTION_BORDURE_NON_VACANCE (27), not
    ''' the 29 enum members that include ACTION_NO_ACTION.
    ''' </summary>
    Public Const COUNT_ACTION As Integer = 28

    ''' <summary>
    ''' Each COUNT_NO_ constant equals the length of the matching eNo array below (1, 7, 7, 19, 19
    ''' and 8 entries); both sides are literals, so a change to one has to be made by hand on the
    ''' other.
    ''' </summary>
    Public Const COUNT_NO_COLOR_B As Integer = 1
    Public Const COUNT_NO_COLOR_F As Integer = 7
    Public Const COUNT_NO_CATEGORY As Integer = 7
    ''' <summary>
    ''' eNoPeriod and eNoReport hold the same 19 actions in the same order, so this count and
    ''' COUNT_NO_REPORT are equal.
    ''' </summary>
    Public Const COUNT_NO_PERIOD As Integer = 19
    Public Const COUNT_NO_REPORT As Integer = 19
    ''' <summary>
    ''' Also sizes iHeader2Action: 28 - 8 = 20 actions remain, giving that array indexes 0 to 19.
    ''' </summary>
    Public Const COUNT_NO_HEADER As Integer = 8


    ''' <summary>
    ''' Length of both sKeyACTION_SELECTABLE and eActionSelectable; all three agree at 16.
    ''' </summary>
    Public Const COUNT_ACTION_SELECTABLE As Integer = 16
    ''' <summary>
    ''' Character i is the key of eActionSelectable(i): C is ACTION_CONGE at 0, Z is
    ''' ACTION_TRAVAIL_EXCEPTIONNEL at 14 and H is ACTION_REPOS_HEBDOMADAIRE at 15, so reordering
    ''' the string without the array breaks the pairing.
    ''' </summary>
    Public Const sKeyACTION_SELECTABLE As String = "CREPMAXQIDUNGKZH"

    ''' <summary>
    ''' Holds the first 14 selectable keys, C to K, then F for ACTION_FERIE, 15 characters in all; Z
    ''' and H from the selectable set are not in it.
    ''' </summary>
    Public Const sKeySUPPRESS_ON_ADD_FERIE As String = "CREPMAXQIDUNGKF"
    ''' <summary>
    ''' Matches the 16 entries of eNoAsWorked.
    ''' </summary>
    Public Const COUNT_NO_AS_WORKED As Integer = 16
    ''' <summary>
    ''' Matches the 15 entries of eNoDeduction, which is eNoAsWorked without ACTION_NON_PAYE.
    ''' </summary>
    Public Const COUNT_NO_DEDUCTION As Integer = 15

    ''' <summary>
    ''' Module-level state shared by every caller; an unassigned enum field starts at 0, which is
    ''' ACTION_CUMUL_MOIS, not ACTION_NO_ACTION.
    ''' </summary>
    Public eCurrentActionMain As Action
    Public eCurrentActionType As Action
    Public bMouseHol2 As Boolean

    ''' <summary>
    ''' Same character as cKeyACTION_PERIOD_NEXT. The action keys from here down to
    ''' cKeyACTION_BORDURE_NON_VACANCE are all different from one another, which lets a key be
    ''' looked up in cKeyAction1Letter to recover its action.
    ''' </summary>
    Public Const cKeyACTION_CUMUL_MOIS As Char = "+"c

    Public Const cKeyACTION_CONGE As Char = "C"c
    Public Const cKeyACTION_RTT_SALARIE As Char = "R"c
    Public Const cKeyACTION_RTT_ENTREPRISE As Char = "E"c
    Public Const cKeyACTION_COMPENSATEUR As Char = "P"c
    ''' <summary>
    ''' M and A are reused by cKeyACTION_MATIN and cKeyACTION_APRES_MIDI, so the character alone
    ''' does not tell an action key from a half-day key.
    ''' </summary>
    Public Const cKeyACTION_MALADIE As Char = "M"c
    Public Const cKeyACTION_ANCIENNETE As Char = "A"c
    Public Const cKeyACTION_CONGE_EXCEPTIONNEL As Char = "X"c
    Public Const cKeyACTION_FRACTIONNEMENT As Char = "Q"c

    Public Const cKeyACTION_FORMATION As Char = "I"c
    Public Const cKeyACTION_DELEGATION As Char = "D"c
    Public Const cKeyACTION_RECUPERATION As Char = "U"c

    Public Const cKeyACTION_NON_PAYE As Char = "N"c
    Public Const cKeyACTION_GREVE_NON_PAYEE As Char = "G"c
    Public Const cKeyACTION_GREVE_PAYEE As Char = "K"c
    Public Const cKeyACTION_TRAVAIL_EXCEPTIONNEL As Char = "Z"c
    Public Const cKeyACTION_FERIE As Char = "F"c
    Public Const cKeyACTION_REPOS_HEBDOMADAIRE As Char = "H"c
    Public Const cKeyACTION_TRAVAILLE As Char = "T"c

    Public Const cKeyACTION_DEDUCTION As Char = "W"c

    ''' <summary>
    ''' Digits 1 to 5 go to actions that are absent from sKeyACTION_SELECTABLE, so none of them can
    ''' clash with a selectable letter.
    ''' </summary>
    Public Const cKeyACTION_NON_TRAVAILLE As Char = "1"c

    Public Const cKeyACTION_MIXTE As Char = "2"c

    ' Z est ajouté pour qu'il puisse être créer depuis les congés (cf sKeyACTION_SELECTABLE)
    Public Const cKeyACTION_VACANCE As Char = "V"c
    Public Const cKeyACTION_VACANCE2 As Char = "Y"c
    Public Const cKeyACTION_VACANCE3 As Char = "B"c
    Public Const cKeyACTION_VACANCE2Z As Char = "3"c
    Public Const cKeyACTION_VACANCE3Z As Char = "4"c
    Public Const cKeyACTION_BORDURE_NON_VACANCE As Char = "5"c

    Public Const cKeyACTION_MATIN As Char = "M"c
    Public Const cKeyACTION_APRES_MIDI As Char = "A"c
    ''' <summary>
    ''' ChrW(160) is the non-breaking space; cKeyACTION_PERIOD_SAME uses the same character, and
    ''' both differ from the ordinary space that ends cKeyAction1LetterAll.
    ''' </summary>
    Public Const cKeyACTION_JOUR_ENTIER As Char = ChrW(160)

    ''' <summary>
    ''' Written-out half-day words; their first letters are the lower-case forms of cKeyACTION_MATIN
    ''' (M) and cKeyACTION_APRES_MIDI (A).
    ''' </summary>
    Public Const sKeyACTION_MATIN As String = "matin"
    Public Const sKeyACTION_APRES_MIDI As String = "après-midi"

    ''' <summary>
    ''' The "+" below is the same character as cKeyACTION_CUMUL_MOIS, so the character alone cannot
    ''' tell a period marker from that action key.
    ''' </summary>
    Public Const cKeyACTION_PERIOD_SAME As Char = ChrW(160)
    Public Const cKeyACTION_PERIOD_PREV As Char = "-"c
    Public Const cKeyACTION_PERIOD_NEXT As Char = "+"c

    ''' <summary>
    ''' Only ACTION_DEDUCTION, which also opens eNoColorF; its length is COUNT_NO_COLOR_B.
    ''' </summary>
    Public eNoColorB() As Action = {Action.ACTION_DEDUCTION}
    ''' <summary>
    ''' ACTION_DEDUCTION plus the six actions 22 to 27, ACTION_VACANCE through
    ''' ACTION_BORDURE_NON_VACANCE.
    ''' </summary>
    Public eNoColorF() As Action = {Action.ACTION_DEDUCTION, _
                                    Action.ACTION_VACANCE, _
                                    Action.ACTION_VACANCE2, _
                                    Action.ACTION_VACANCE3, _
                                    Action.ACTION_VACANCE2Z, _
                                    Action.ACTION_VACANCE3Z, _
                                    Action.ACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' Unlike eNoColorF, includes ACTION_TRAVAILLE, ACTION_NON_TRAVAILLE and ACTION_MIXTE but
    ''' leaves out ACTION_VACANCE, ACTION_VACANCE2 and ACTION_VACANCE3.
    ''' </summary>
    Public eNoCategory() As Action = {Action.ACTION_TRAVAILLE, _
                                      Action.ACTION_DEDUCTION, _
                                      Action.ACTION_NON_TRAVAILLE, _
                                      Action.ACTION_MIXTE, _
                                      Action.ACTION_VACANCE2Z, _
                                      Action.ACTION_VACANCE3Z, _
                                      Action.ACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' Holds ACTION_MALADIE (5), ACTION_CONGE_EXCEPTIONNEL (7), ACTION_DELEGATION (10), actions 12
    ''' to 15 and every action from 16 to 27; the nine actions left out are 0 to 4, 6, 8, 9 and 11.
    ''' </summary>
    Public eNoPeriod() As Action = {Action.ACTION_MALADIE, _
                                    Action.ACTION_CONGE_EXCEPTIONNEL, _
                                    Action.ACTION_DELEGATION, _
                                    Action.ACTION_NON_PAYE, _
                                    Action.ACTION_GREVE_NON_PAYEE, _
                                    Action.ACTION_GREVE_PAYEE, _
                                    Action.ACTION_TRAVAIL_EXCEPTIONNEL, _
                                    Action.ACTION_FERIE, _
                                    Action.ACTION_REPOS_HEBDOMADAIRE, _
                                    Action.ACTION_TRAVAILLE, _
                                    Action.ACTION_DEDUCTION, _
                                    Action.ACTION_NON_TRAVAILLE, _
                                    Action.ACTION_MIXTE, _
                                    Action.ACTION_VACANCE, _
                                    Action.ACTION_VACANCE2, _
                                    Action.ACTION_VACANCE3, _
                                    Action.ACTION_VACANCE2Z, _
                                    Action.ACTION_VACANCE3Z, _
                                    Action.ACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' Entry for entry the same as eNoPeriod, but a separate array object, so changing one at run
    ''' time leaves the other as declared.
    ''' </summary>
    Public eNoReport() As Action = {Action.ACTION_MALADIE, _
                                    Action.ACTION_CONGE_EXCEPTIONNEL, _
                                    Action.ACTION_DELEGATION, _
                                    Action.ACTION_NON_PAYE, _
                                    Action.ACTION_GREVE_NON_PAYEE, _
                                    Action.ACTION_GREVE_PAYEE, _
                                    Action.ACTION_TRAVAIL_EXCEPTIONNEL, _
                                    Action.ACTION_FERIE, _
                                    Action.ACTION_REPOS_HEBDOMADAIRE, _
                                    Action.ACTION_TRAVAILLE, _
                                    Action.ACTION_DEDUCTION, _
                                    Action.ACTION_NON_TRAVAILLE, _
                                    Action.ACTION_MIXTE, _
                                    Action.ACTION_VACANCE, _
                                    Action.ACTION_VACANCE2, _
                                    Action.ACTION_VACANCE3, _
                                    Action.ACTION_VACANCE2Z, _
                                    Action.ACTION_VACANCE3Z, _
                                    Action.ACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' The last eight actions, 20 to 27; the actions outside it are exactly 0 to 19, matching the
    ''' 20 slots of iHeader2Action.
    ''' </summary>
    Public eNoHeader() As Action = {Action.ACTION_NON_TRAVAILLE, _
                                    Action.ACTION_MIXTE, _
                                    Action.ACTION_VACANCE, _
                                    Action.ACTION_VACANCE2, _
                                    Action.ACTION_VACANCE3, _
                                    Action.ACTION_VACANCE2Z, _
                                    Action.ACTION_VACANCE3Z, _
                                    Action.ACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' Actions 1 to 15 in enum order followed by ACTION_REPOS_HEBDOMADAIRE (17), skipping
    ''' ACTION_FERIE (16); sKeyACTION_SELECTABLE follows the same order, ending with Z then H.
    ''' </summary>
    Public eActionSelectable() As Action = {Action.ACTION_CONGE, _
                                            Action.ACTION_RTT_SALARIE, _
                                            Action.ACTION_RTT_ENTREPRISE, _
                                            Action.ACTION_COMPENSATEUR, _
                                            Action.ACTION_MALADIE, _
                                            Action.ACTION_ANCIENNETE, _
                                            Action.ACTION_CONGE_EXCEPTIONNEL, _
                                            Action.ACTION_FRACTIONNEMENT, _
                                            Action.ACTION_FORMATION, _
                                            Action.ACTION_DELEGATION, _
                                            Action.ACTION_RECUPERATION, _
                                            Action.ACTION_NON_PAYE, _
                                            Action.ACTION_GREVE_NON_PAYEE, _
                                            Action.ACTION_GREVE_PAYEE, _
                                            Action.ACTION_TRAVAIL_EXCEPTIONNEL, _
                                            Action.ACTION_REPOS_HEBDOMADAIRE}
    ''' <summary>
    ''' Holds actions 1 to 3, 12 and everything from 16 to 27, 16 in all; the twelve left out are 0,
    ''' 4 to 11 and 13 to 15.
    ''' </summary>
    Public eNoAsWorked() As Action = {Action.ACTION_CONGE, _
                                      Action.ACTION_RTT_SALARIE, _
                                      Action.ACTION_RTT_ENTREPRISE, _
                                      Action.ACTION_NON_PAYE, _
                                      Action.ACTION_FERIE, _
                                      Action.ACTION_REPOS_HEBDOMADAIRE, _
                                      Action.ACTION_TRAVAILLE, _
                                      Action.ACTION_DEDUCTION, _
                                      Action.ACTION_NON_TRAVAILLE, _
                                      Action.ACTION_MIXTE, _
                                      Action.ACTION_VACANCE, _
                                      Action.ACTION_VACANCE2, _
                                      Action.ACTION_VACANCE3, _
                                      Action.ACTION_VACANCE2Z, _
                                      Action.ACTION_VACANCE3Z, _
                                      Action.ACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' eNoAsWorked without ACTION_NON_PAYE (12), leaving 15 entries: 1 to 3 and 16 to 27.
    ''' </summary>
    Public eNoDeduction() As Action = {Action.ACTION_CONGE, _
                                       Action.ACTION_RTT_SALARIE, _
                                       Action.ACTION_RTT_ENTREPRISE, _
                                       Action.ACTION_FERIE, _
                                       Action.ACTION_REPOS_HEBDOMADAIRE, _
                                       Action.ACTION_TRAVAILLE, _
                                       Action.ACTION_DEDUCTION, _
                                       Action.ACTION_NON_TRAVAILLE, _
                                       Action.ACTION_MIXTE, _
                                       Action.ACTION_VACANCE, _
                                       Action.ACTION_VACANCE2, _
                                       Action.ACTION_VACANCE3, _
                                       Action.ACTION_VACANCE2Z, _
                                       Action.ACTION_VACANCE3Z, _
                                       Action.ACTION_BORDURE_NON_VACANCE}

    ''' <summary>
    ''' One key per action in enum order, 28 entries for values 0 to 27, so entry a is the key of
    ''' action a, and since no key repeats, Array.IndexOf on a key gives back the action value; for
    ''' example index 16 holds F for ACTION_FERIE.
    ''' </summary>
    Public cKeyAction1Letter() As Char = {cKeyACTION_CUMUL_MOIS, _
                                         cKeyACTION_CONGE, _
                                         cKeyACTION_RTT_SALARIE, _
                                         cKeyACTION_RTT_ENTREPRISE, _
                                         cKeyACTION_COMPENSATEUR, _
                                         cKeyACTION_MALADIE, _
                                         cKeyACTION_ANCIENNETE, _
                                         cKeyACTION_CONGE_EXCEPTIONNEL, _
                                         cKeyACTION_FRACTIONNEMENT, _
                                         cKeyACTION_FORMATION, _
                                         cKeyACTION_DELEGATION, _
                                         cKeyACTION_RECUPERATION, _
                                         cKeyACTION_NON_PAYE, _
                                         cKeyACTION_GREVE_NON_PAYEE, _
                                         cKeyACTION_GREVE_PAYEE, _
                                         cKeyACTION_TRAVAIL_EXCEPTIONNEL, _
                                         cKeyACTION_FERIE, _
                                         cKeyACTION_REPOS_HEBDOMADAIRE, _
                                         cKeyACTION_TRAVAILLE, _
                                         cKeyACTION_DEDUCTION, _
                                         cKeyACTION_NON_TRAVAILLE, _
                                         cKeyACTION_MIXTE, _
                                         cKeyACTION_VACANCE, _
                                         cKeyACTION_VACANCE2, _
                                         cKeyACTION_VACANCE3, _
                                         cKeyACTION_VACANCE2Z, _
                                         cKeyACTION_VACANCE3Z, _
                                         cKeyACTION_BORDURE_NON_VACANCE}
    ''' <summary>
    ''' The same 28 keys plus an ordinary space at index 28, the slot of ACTION_NO_ACTION, giving 29
    ''' entries to match the 0 to COUNT_ACTION bounds of cAction1Letter.
    ''' </summary>
    Public cKeyAction1LetterAll() As Char = {cKeyACTION_CUMUL_MOIS, _
                                             cKeyACTION_CONGE, _
                                             cKeyACTION_RTT_SALARIE, _
                                             cKeyACTION_RTT_ENTREPRISE, _
                                             cKeyACTION_COMPENSATEUR, _
                                             cKeyACTION_MALADIE, _
                                             cKeyACTION_ANCIENNETE, _
                                             cKeyACTION_CONGE_EXCEPTIONNEL, _
                                             cKeyACTION_FRACTIONNEMENT, _
                                             cKeyACTION_FORMATION, _
                                             cKeyACTION_DELEGATION, _
                                             cKeyACTION_RECUPERATION, _
                                             cKeyACTION_NON_PAYE, _
                                             cKeyACTION_GREVE_NON_PAYEE, _
                                             cKeyACTION_GREVE_PAYEE, _
                                             cKeyACTION_TRAVAIL_EXCEPTIONNEL, _
                                             cKeyACTION_FERIE, _
                                             cKeyACTION_REPOS_HEBDOMADAIRE, _
                                             cKeyACTION_TRAVAILLE, _
                                             cKeyACTION_DEDUCTION, _
                                             cKeyACTION_NON_TRAVAILLE, _
                                             cKeyACTION_MIXTE, _
                                             cKeyACTION_VACANCE, _
                                             cKeyACTION_VACANCE2, _
                                             cKeyACTION_VACANCE3, _
                                             cKeyACTION_VACANCE2Z, _
                                             cKeyACTION_VACANCE3Z, _
                                             cKeyACTION_BORDURE_NON_VACANCE, _
                                             " "c}

    ''' <summary>
    ''' Per-action tables indexed by Action value 0 to 27; ACTION_NO_ACTION (28) is out of range and
    ''' raises IndexOutOfRangeException. Declared with bounds only, so colours start as Color.Empty
    ''' and strings as Nothing.
    ''' </summary>
    Public cColorB(COUNT_ACTION - 1) As System.Drawing.Color
    Public cColorF(COUNT_ACTION - 1) As System.Drawing.Color
    Public sApptLabel(COUNT_ACTION - 1) As String

    ''' <summary>
    ''' Upper bound COUNT_ACTION gives 29 slots, one more than the neighbouring tables, so index 28
    ''' for ACTION_NO_ACTION is valid here and in sAction2Letters.
    ''' </summary>
    Public cAction1Letter(COUNT_ACTION) As Char
    Public sAction2Letters(COUNT_ACTION) As String
    Public sActionLabel(COUNT_ACTION - 1) As String
    Public sActionCat(COUNT_ACTION - 1) As String
    ''' <summary>
    ''' Boolean tables here and below start False for every action until assigned.
    ''' </summary>
    Public bActionGetActionLabel(COUNT_ACTION - 1) As Boolean
    Public sActionHeader(COUNT_ACTION - 1) As String
    Public bActionAsWorked(COUNT_ACTION - 1) As Boolean
    ''' <summary>
    ''' Maps an action to a header index; the reverse table below is sized COUNT_ACTION -
    ''' COUNT_NO_HEADER, not COUNT_ACTION.
    ''' </summary>
    Public iAction2Header(COUNT_ACTION - 1) As Integer
    ''' <summary>
    ''' Upper bound 28 - 8 - 1 = 19 gives 20 entries, one per action not in eNoHeader; any index
    ''' above 19 fails.
    ''' </summary>
    Public iHeader2Action(COUNT_ACTION - COUNT_NO_HEADER - 1) As Integer
    Public iActionPeriodStartMonth(COUNT_ACTION - 1) As Integer
    Public bActionPostpone(COUNT_ACTION - 1) As Boolean
    Public bActionDeduction(COUNT_ACTION - 1) As Boolean

    ''' <summary>
    ''' Integer tables start at 0 for every action until assigned, so an unset action reads 0 here,
    ''' in iActionBusyStatus and in iActionPeriodStartMonth.
    ''' </summary>
    Public iActionSensitivity(COUNT_ACTION - 1) As Integer

    Public iActionBusyStatus(COUNT_ACTION - 1) As Integer

    Public bActionBalances(COUNT_ACTION - 1) As Boolean


End Module
