// Stand-in for part of the SharpDevelop text editor's TextArea (ICSharpCode.TextEditor): its
// KeyEventHandler event. This piece is C# only because Visual Basic cannot declare an event whose
// delegate returns a value (BC31084); the VB TextArea inherits this class.
namespace ICSharpCode.TextEditor
{
    /// <summary>Returns true when the handler has dealt with the typed character.</summary>
    public delegate bool KeyCharEventHandler(char ch);

    public class TextAreaBase : System.Windows.Forms.Control
    {
        public event KeyCharEventHandler KeyEventHandler;

        /// <summary>True when a handler swallowed ch, so it must not be inserted.</summary>
        protected bool OnKeyEventHandler(char ch)
        {
            return KeyEventHandler(ch);
        }
    }
}
