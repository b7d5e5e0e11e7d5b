/*
 * Holds the input half of one test step as XML attributes: a command, ten positional arguments and
 * eleven print-related strings, each serialized under a fixed attribute name by XmlSerializer.
 * Every backing field starts as an empty string, so an attribute missing from the XML reads back
 * as "" rather than null. The copy constructor duplicates all values, while ClearArgs resets only
 * the ten ARGnIN values and keeps the command and print fields. SingleTest joins PreAction through
 * Post, in the order the fields are declared here, into the second argument of a generated
 * PrintNormal call.
 */
using System;
using System.Xml.Serialization;

namespace POSDynamicXMLTest.Serialization
{
    public class InputParams
    {
        /// <summary>
        /// Starting from String.Empty means an absent COMMAND attribute leaves Command as "" after
        /// deserialization. Callers can then test Length without checking for null, unless code
        /// assigns null through the setter.
        /// </summary>
        private string m_command = String.Empty;
        private string m_arg1IN = String.Empty;
        private string m_arg2IN = String.Empty;
        private string m_arg3IN = String.Empty;
        private string m_arg4IN = String.Empty;
        private string m_arg5IN = String.Empty;        
        private string m_arg6IN = String.Empty;
        private string m_arg7IN = String.Empty;
        private string m_arg8IN = String.Empty;
        private string m_arg9IN = String.Empty;
        private string m_arg10IN = String.Empty;
        /// <summary>
        /// The fields from here through m_post are concatenated in exactly this order by
        /// SingleTest.GetPrintNormalCallList. Reordering them here does not change that
        /// concatenation, but reordering there changes the printed bytes.
        /// </summary>
        private string m_preAction = String.Empty;
        private string m_fieldID = String.Empty;
        private string m_Pre_OPOS = String.Empty;
        private string m_OPOSCommand = String.Empty;
        private string m_instance = String.Empty;
        private string m_symbology = String.Empty;
        private string m_height = String.Empty;
        private string m_width = String.Empty;
        private string m_alignment = String.Empty;
        private string m_textPosition = String.Empty;
        private string m_data = String.Empty;
        private string m_post = String.Empty;

        public InputParams()
        {
        }

        /// <summary>
        /// Copies all 23 properties one by one. Strings are immutable, so the new object can share
        /// the string instances without aliasing problems. A null reference throws
        /// NullReferenceException on the first read.
        /// </summary>
        public InputParams(InputParams reference)
        {
            this.Alignment = reference.Alignment;
            this.Arg1IN = reference.Arg1IN;
            this.Arg2IN = reference.Arg2IN;
            this.Arg3IN = reference.Arg3IN;
            this.Arg4IN = reference.Arg4IN;
            this.Arg5IN = reference.Arg5IN;
            this.Arg6IN = reference.Arg6IN;
            this.Arg7IN = reference.Arg7IN;
            this.Arg8IN = reference.Arg8IN;
            this.Arg9IN = reference.Arg9IN;
            this.Arg10IN = reference.Arg10IN;
            this.Command = reference.Command;
            this.Data = reference.Data;
            this.FieldID = reference.FieldID;
            this.Height = reference.Height;
            this.Instance = reference.Instance;
            this.OPOSCommand = reference.OPOSCommand;
            this.Post = reference.Post;
            this.Pre_OPOS = reference.Pre_OPOS;
            this.PreAction = reference.PreAction;
            this.Symbology = reference.Symbology;
            this.TextPosition = reference.TextPosition;
            this.Width = reference.Width;

        }

        /// <summary>
        /// Remove all arguments
        /// </summary>
        public void ClearArgs()
        {
            // Only the ten positional arguments are reset. Command, Instance and the PrintNormal
            // fields (PreAction through Post) keep their values, so the same command can be reused
            // with fresh arguments.
            this.Arg1IN = String.Empty;
            this.Arg2IN = String.Empty;
            this.Arg3IN = String.Empty;
            this.Arg4IN = String.Empty;
            this.Arg5IN = String.Empty;
            this.Arg6IN = String.Empty;
            this.Arg7IN = String.Empty;
            this.Arg8IN = String.Empty;
            this.Arg9IN = String.Empty;
            this.Arg10IN = String.Empty;
        }

        [XmlAttribute(AttributeName="COMMAND")]
        public string Command
        {
            get { return m_command; }
            set { m_command = value; }
        }

        [XmlAttribute(AttributeName="ARG1IN")]
        public string Arg1IN
        {
            get { return m_arg1IN; }
            set { m_arg1IN = value; }
        }

        [XmlAttribute(AttributeName="ARG2IN")]
        public string Arg2IN
        {
            get { return m_arg2IN; }
            set { m_arg2IN = value; }
        }

        [XmlAttribute(AttributeName="ARG3IN")]
        public string Arg3IN
        {
            get { return m_arg3IN; }
            set { m_arg3IN = value; }
        }

        [XmlAttribute(AttributeName="ARG4IN")]
        public string Arg4IN
        {
            get { return m_arg4IN; }
            set { m_arg4IN = value; }
        }

        [XmlAttribute(AttributeName="ARG5IN")]
        public string Arg5IN
        {
            get { return m_arg5IN; }
            set { m_arg5IN = value; }
        }

        [XmlAttribute(AttributeName="ARG6IN")]
        public string Arg6IN
        {
            get { return m_arg6IN; }
            set { m_arg6IN = value; }
        }

        [XmlAttribute(AttributeName="ARG7IN")]
        public string Arg7IN
        {
            get { return m_arg7IN; }
            set { m_arg7IN = value; }
        }

        [XmlAttribute(AttributeName="ARG8IN")]
        public string Arg8IN
        {
            get { return m_arg8IN; }
            set { m_arg8IN = value; }
        }

        [XmlAttribute(AttributeName="ARG9IN")]
        public string Arg9IN
        {
            get { return m_arg9IN; }
            set { m_arg9IN = value; }
        }

        [XmlAttribute(AttributeName="ARG10IN")]
        public string Arg10IN
        {
            get { return m_arg10IN; }
            set { m_arg10IN = value; }
        }

        /// <summary>
        /// The XML attribute is named "Pre", not "PreAction". Test files must use the shorter name,
        /// or the value stays empty.
        /// </summary>
        [XmlAttribute(AttributeName="Pre")]
        public string PreAction
        {
            get { return m_preAction; }
            set { m_preAction = value; }
        }

        [XmlAttribute(AttributeName="FieldID")]
        public string FieldID
        {
            get { return m_fieldID; }
            set { m_fieldID = value; }
        }

        /// <summary>
        /// The hyphenated attribute name cannot be a C# identifier, so the property uses an
        /// underscore while the XML keeps "Pre-OPOS".
        /// </summary>
        [XmlAttribute(AttributeName="Pre-OPOS")]
        public string Pre_OPOS
        {
            get { return m_Pre_OPOS; }
            set { m_Pre_OPOS = value; }
        }
        
        /// <summary>
        /// The attribute name "OPOS-Befehl" differs completely from the property name. Renaming the
        /// property is harmless, but changing this string breaks every existing test file.
        /// </summary>
        [XmlAttribute(AttributeName="OPOS-Befehl")]
        public string OPOSCommand
        {
            get { return m_OPOSCommand; }
            set { m_OPOSCommand = value; }
        }

        [XmlAttribute(AttributeName="INSTANCE")]
        public string Instance
        {
            get { return m_instance; }
            set { m_instance = value; }
        }

        [XmlAttribute(AttributeName="Symbology")]
        public string Symbology
        {
            get { return m_symbology; }
            set { m_symbology = value; }
        }

        /// <summary>
        /// Height, Width and Alignment are kept as raw strings and never parsed. They are pasted
        /// verbatim into the PrintNormal argument, so any text is accepted here.
        /// </summary>
        [XmlAttribute(AttributeName = "Height")]
        public string Height
        {
            get { return m_height; }
            set { m_height = value; }
        }

        [XmlAttribute(AttributeName="Width")]
        public string Width
        {
            get { return m_width; }
            set { m_width = value; }
        }

        [XmlAttribute(AttributeName="Alignment")]
        public string Alignment
        {
            get { return m_alignment; }
            set { m_alignment = value; }
        }

        /// <summary>
        /// The attribute is spelled "Textposition" with a lowercase p. XML attribute names are
        /// case-sensitive, so "TextPosition" in a file would be ignored.
        /// </summary>
        [XmlAttribute(AttributeName="Textposition")]
        public string TextPosition
        {
            get { return m_textPosition; }
            set { m_textPosition = value; }
        }

        /// <summary>
        /// Data sits between TextPosition and Post in the concatenated PrintNormal argument.
        /// Entities and backslash escapes in it are decoded only at that point, not when it is
        /// stored.
        /// </summary>
        [XmlAttribute(AttributeName="Data")]
        public string Data
        {
            get { return m_data; }
            set { m_data = value; }
        }

        [XmlAttribute(AttributeName="Post")]
        public string Post
        {
            get { return m_post; }
            set { m_post = value; }
        }
    }
}
