/*
 * Marker type with only an empty constructor.
 */
namespace DataLibrary.Serialization
{
    public class GenericCollection
    {
        public GenericCollection()
        {        
        }
    }
}
