/*
 * Creates NameIntCollection instances behind INameIntCollection: without an argument the store is
 * a new Dictionary<string, object>, otherwise the given object.
 */
using DataLibrary.HelperClasses;
using DataLibrary.WebForms;

namespace DataLibrary.Collections {
    public class NameIntCollectionFactory {
        public static INameIntCollection CreateNameIntCollection() {
            return new NameIntCollection();
        }

        public static INameIntCollection CreateNameIntCollection(object collectionObject) {
            return new NameIntCollection(collectionObject);
        }
    }
}
