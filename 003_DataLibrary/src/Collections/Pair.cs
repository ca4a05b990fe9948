/*
 * Holds a mutable pair of strings, Variable and Value, both set by the constructor.
 */
namespace DataLibrary.Collections {
    public class Pair {
        public Pair(string variable, string value) {
            Variable = variable;
            Value = value;
        }

        public string Value { get; set; }
        public string Variable { get; set; }
    }
}
