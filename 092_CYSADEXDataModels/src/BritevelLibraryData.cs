/*
 * Adds no members of its own, so every property comes from BritevelLibraryDataLegacy.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    public class BritevelLibraryData : BritevelLibraryDataLegacy
    {
    }
    
    
}
