/*
 * Pairs an error code with two message texts, all set by the constructor yet still writable
 * through public setters.
 */
namespace Torlador
{
    public class Error
    {
        public Error(string code, string enText, string arText)
        {
            Code = code;
            EnText = enText;
            ArText = arText;
        }
        public string Code { get; set; }
        public string EnText { get; set; }
        public string ArText { get; set; }
    }
   
}
