/*
 * Pairs an identifier of any type with a display text, with no logic of its own.
 */
namespace ObroBex.DAL.Dto
{
    public class ComboDto
    {
        public object Id { get; set; }
        public string Adi { get; set; }
    }
}
