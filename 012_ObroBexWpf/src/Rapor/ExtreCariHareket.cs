namespace ObroBex.Wpf.MyType.CariExtreType
{
    /// <summary>One line of a customer statement (RaporPage builds a list of them; no member is read yet).</summary>
    public class ExtreCariHareket
    {
    }
}
