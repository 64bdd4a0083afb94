/*
 * Maps the City lookup table; CityID needs [Key], and city names are capped at 50 characters.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Elranor.Clinic.Data
{
    [Table("City")]
    public class CityEntity
    {
        [Key]
        public int CityID { get; set; }

        [StringLength(50)]
        public string CityName { get; set; }
    }
}
