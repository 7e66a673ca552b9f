/*
 * Declares the option sets used for barcode work: symbologies, bar and text alignment, Code 128
 * character sets, measurement units, result codes and rotations. Each member has an explicit
 * integer value.
 */
namespace Barcodes.Barcode
{
    public enum BarAlignment
    {
        BarLeft = 0,
        BarRight = 1,
        BarCenter = 2,
    }

    /// <summary>
    /// The values run from 0 to 21 with no gaps. Inserting a member in the middle would renumber
    /// every later member.
    /// </summary>
    public enum BarcodeTypes
    {
        Interl25 = 0,
        Industr25 = 1,
        Code39 = 2,
        Code39Ext = 3,
        Code11 = 4,
        Codabar = 5,
        MSI = 6,
        Code128 = 7,
        EANAdd2 = 8,
        EANAdd5 = 9,
        EAN8 = 10,
        EAN13 = 11,
        EAN14 = 12,
        UPCA = 13,
        UPCE = 14,
        UCCEAN128 = 15,
        SSCC18 = 16,
        PostNet = 17,
        PlaNet = 18,
        Code93 = 19,
        Code93Ext = 20,
        ITF14 = 21,
    }

    public enum Code128CharSets
    {
        C128Auto = 0,
        C128A = 1,
        C128B = 2,
        C128C = 3,
    }

    public enum Dimensions
    {
        dmMils = 0,
        dmInches = 1,
        dmMM = 2,
        dmPixels = 3,
    }

    public enum ErrorCodes
    {
        EC_OK = 0,
        EC_FAIL = 1,
        EC_INVALIDARG = 2,
        EC_INVALIDDATATOENCODE = 3,
        EC_INVALIDSIZE = 4,
    }

    public enum Orientations
    {
        /// <summary>
        /// Each member's value is its rotation angle in degrees, so casting to int gives 0, 90, 180
        /// or 270.
        /// </summary>
        Degrees0 = 0,
        Degrees90 = 90,
        Degrees180 = 180,
        Degrees270 = 270,
    }

    public enum TextAlignment
    {
        TxtLeft = 0,
        TxtRight = 1,
        TxtCenter = 2,
        TxtFull = 3,
        TxtEAN1 = 4,
        TxtEAN2 = 5,
        TxtEAN3 = 6,
    }
}
