/*
 * Declares serialization categories with power-of-two values, so they combine bitwise; for example
 * Dictionary | Enumerable is 6.
 */
using System.Collections.Generic;
using System.Dynamic;

namespace DataLibrary.Serialization
{
    //http://stackoverflow.com/questions/6893937/xmlserializerfactory-vs-staticserializationclasses-vs-normal-serialization
    public enum SerializationType{
          BaseType=1
        ,Dictionary=2
        ,Enumerable=4
        ,Other=8
    }
}
