/*
 * Declares one shared static string-to-integer dictionary, left null until other code assigns it.
 */
using System;
using System.Collections.Generic;

class Lookup
{
    internal static Dictionary<String, int> Table;
}
