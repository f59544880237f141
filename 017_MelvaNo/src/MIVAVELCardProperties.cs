namespace MelvaNo
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// What PACMAN.GetCardProperties reads from a card: PIN state, card edition (1, 3 or 4), the
    /// card certificate's key size and whether a digital signature certificate is present.
    /// </summary>
    [ComVisible(true)]
    public class MIVAVELCardProperties
    {
        public bool _myCardLocked;
        public int _myAvailablePinAttempts;
        public int _myCardEdition;
        public int _myKeySize;
        public bool _myDigitalSignatureAvailable;
    }
}
