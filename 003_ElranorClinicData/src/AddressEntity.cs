/*
 * Entity Framework maps each row of the Adress table to one instance.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;


namespace Elranor.Clinic.Data
{
  [Table("Adress")]
    public class AddressEntity
    {
        /// <summary>
        /// Required because AdressID fits neither the ID nor the AddressEntityID key convention.
        /// </summary>
        [Key]
        public int AdressID { get; set; }
        public string AdressName { get; set; }





    }
}
