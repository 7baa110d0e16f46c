Option Strict Off

Namespace MainForm
Partial Friend Class ShowChildForm

    ''' <summary>
    ''' Each field is Shared, so the whole application has one slot per field rather than one per
    ''' ShowChildForm instance. Every use within this class reads and writes the same reference, and
    ''' each slot is Nothing until something assigns it.
    ''' </summary>
    Private Shared childFormA As Form
    ''' <summary>
    ''' Because these slots are Private, any part of this Partial class can read or write them, but
    ''' no other type can. Their declared type is Form, so any Form subclass fits in any slot. Code
    ''' that needs members of the subclass must cast the value, or rely on the late binding that
    ''' Option Strict Off allows.
    ''' </summary>
    Private Shared childFormB As Form
    Private Shared childFormC As Form
    Private Shared childFormD As Form
    Private Shared childFormF As Form
    Private Shared childFormG As Form
    Private Shared childFormH As Form
    Private Shared childFormI As Form
    Private Shared childFormJ As Form
    Private Shared childFormK As Form
    Private Shared childFormL As Form
    ''' <summary>
    ''' The letter suffixes do not run without gaps: this slot follows L directly, and there is none
    ''' for E, M or O. A slot's place in the list is not an index, so each one must be reached by
    ''' its exact name.
    ''' </summary>
    Private Shared childFormN As Form
    Private Shared childFormP As Form
    Private Shared childFormQ As Form
    Private Shared childFormR As Form
    Private Shared childFormS As Form
    Private Shared childFormT As Form
    Private Shared childFormU As Form
    Private Shared childFormV As Form
    Private Shared childFormW As Form
    Private Shared childFormX As Form
    Private Shared childFormY As Form
    Private Shared childFormZ As Form
    Private Shared childFormAa As Form
    Private Shared childFormAb As Form
    Private Shared childFormAc As Form
    Private Shared childFormAd As Form
    Private Shared childFormAe As Form
    ''' <summary>
    ''' Closing a form that was stored here does not clear its slot. The field keeps pointing at the
    ''' closed Form until it is reassigned, and a Form shown modelessly is disposed when closed. A
    ''' caller that reuses a slot should therefore test IsDisposed as well as Nothing.
    ''' </summary>
    Private Shared childFormAf As Form
    Private Shared childFormAg As Form
    Private Shared childFormAh As Form
    Private Shared childFormAi As Form
    Private Shared childFormAj As Form
    Private Shared childFormAk As Form
    Private Shared childFormAl As Form
    Private Shared childFormAm As Form
    Private Shared childFormAn As Form
    Private Shared childFormAo As Form
    Private Shared childFormAp As Form
    ''' <summary>
    ''' This field is part of the same set of shared child-window slots even though it does not
    ''' follow the childForm naming.
    ''' </summary>
    Private Shared tbmForm As Form
    ''' <summary>
    ''' The order picks up again after tbmForm, which sits between Ap and Ar. This slot is followed
    ''' by At, so there is no As slot.
    ''' </summary>
    Private Shared childFormAr As Form
    Private Shared childFormAt As Form
    Private Shared childFormAu As Form
    Private Shared childFormAv As Form
    Private Shared childFormAw As Form
    Private Shared childFormAx As Form
    Private Shared childFormAy As Form
    Private Shared childFormAz As Form
    Private Shared childFormBa As Form
    Private Shared childFormBb As Form
    Private Shared childFormBc As Form
    Private Shared childFormBd As Form
    Private Shared childFormBe As Form
    Private Shared childFormBf As Form
    Private Shared childFormBg As Form
    Private Shared childFormBh As Form
    Private Shared childFormBi As Form
    Private Shared childFormBj As Form
    Private Shared childFormBk As Form
    Private Shared childFormBl As Form
    Private Shared childFormBm As Form
    Private Shared childFormBn As Form
    Private Shared childFormBo As Form
    Private Shared childFormBp As Form
    Private Shared childFormBq As Form
    Private Shared childFormBr As Form
    Private Shared childFormBs As Form
    Private Shared childFormBt As Form
    Private Shared childFormBu As Form
    Private Shared childFormBv As Form
    Private Shared childFormBw As Form
    Private Shared childFormBx As Form
    ''' <summary>
    ''' Bx is followed directly by Bz, with no By slot in between.
    ''' </summary>
    Private Shared childFormBz As Form
    Private Shared childFormCa As Form
    Private Shared childFormCb As Form
    Private Shared childFormCc As Form
    Private Shared childFormCd As Form
    Private Shared childFormCe As Form
    Private Shared childFormCf As Form
    Private Shared childFormCg As Form
    Private Shared childFormCh As Form
    Private Shared childFormCi As Form
    Private Shared childFormCj As Form
    Private Shared childFormCk As Form
    Private Shared childFormCl As Form
    Private Shared childFormCm As Form
    Private Shared childFormCn As Form
    Private Shared childFormCo As Form
    Private Shared childFormCp As Form
    Private Shared childFormCq As Form
    Private Shared childFormCr As Form
    Private Shared childFormCs As Form
    Private Shared childFormCt As Form
    Private Shared childFormCu As Form
    Private Shared childFormCv As Form
    Private Shared childFormCw As Form
    Private Shared childFormCx As Form
    Private Shared childFormCy As Form
    Private Shared childFormCz As Form
    ''' <summary>
    ''' Each slot holds at most one Form reference. Storing a new form in a slot drops the old
    ''' reference without closing or disposing that form.
    ''' </summary>
    Private Shared childFormDa As Form
    Private Shared childFormDb As Form
    Private Shared childFormDc As Form
    Private Shared childFormDd As Form
    Private Shared childFormDe As Form
    Private Shared childFormDf As Form
    Private Shared childFormDg As Form
    Private Shared childFormDh As Form
    Private Shared childFormDi As Form
    Private Shared childFormDj As Form
    Private Shared childFormDk As Form
    Private Shared childFormDl As Form
    Private Shared childFormDm As Form
    Private Shared childFormDn As Form
    ''' <summary>
    ''' Dn is followed directly by Dp, and later Ds by Du, so there are no Do or Dt slots.
    ''' </summary>
    Private Shared childFormDp As Form
    Private Shared childFormDq As Form
    Private Shared childFormDr As Form
    Private Shared childFormDs As Form
    Private Shared childFormDu As Form
    Private Shared childFormDv As Form
    Private Shared childFormDw As Form
    Private Shared childFormDx As Form
    Private Shared childFormDy As Form
    Private Shared childFormDz As Form
    ''' <summary>
    ''' After Dz the suffixes jump to Jt, so no slot exists for any pair from Ea through Js. Adding
    ''' one means declaring a new Shared field here.
    ''' </summary>
    Private Shared childFormJt As Form
    Private Shared childFormJu As Form
    Private Shared childFormJv As Form
    Private Shared childFormJw As Form
    Private Shared childFormJx As Form
    Private Shared childFormJy As Form
    Private Shared childFormJz As Form
    Private Shared childFormKa As Form
    Private Shared childFormKb As Form
    Private Shared childFormKc As Form
    Private Shared childFormKd As Form
    Private Shared childFormKe As Form
    Private Shared childFormKf As Form
    Private Shared childFormKg As Form
    Private Shared childFormKh As Form
    Private Shared childFormKi As Form
    Private Shared childFormKj As Form
    Private Shared childFormKk As Form
    Private Shared childFormKl As Form
    Private Shared childFormKm As Form
    Private Shared childFormKn As Form
    ''' <summary>
    ''' Ko is the last slot in the class.
    ''' </summary>
    Private Shared childFormKo As Form

End Class
End Namespace
