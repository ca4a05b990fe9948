/*
 * Typed collection of OtherFieldDefinition items, with all behaviour inherited from
 * BaseCollection.
 */
using System;
using DataLibrary.Visualization.TableVisualization;

namespace DataLibrary.Collections {
    [Serializable]
    [CLSCompliant(true)]
    public class OtherFieldsCollection : BaseCollection<OtherFieldDefinition> {
    }
}
