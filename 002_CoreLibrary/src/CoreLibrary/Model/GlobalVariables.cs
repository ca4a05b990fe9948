using System;

using CoreLibrary.Interfaces.Arguments;

namespace CoreLibrary.Model
{
  /// <summary>
  /// Values the program hands to the library, such as where the library reads its arguments from.
  /// </summary>
  public static class GlobalVariables
  {
    public static Func<IArgumentGetter> GetArgumentGetter { get; set; }
  }
}
