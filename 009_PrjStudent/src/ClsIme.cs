// Stand-in for the Windows IME reading conversion (IFELanguage COM): Mono has no IME, so the
// reading is the text as typed.
namespace PrjStudent
{
    public class ClsIme
    {
        public string GetYomigana(string text)
        {
            return text;
        }
    }
}
