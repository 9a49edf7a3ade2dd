/*
 * Declares an enum with three option kinds: number, string and character.
 */
using Prj_ReplaceCopy.Properties;
using System;
using System.Windows.Forms;

namespace Prj_ReplaceCopy.forms
{
    public enum ReguralOptions
    {
        Number,
        String,
        Character
    }
}
