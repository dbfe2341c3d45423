/*
 * Declares a void delegate with no parameters for find-and-replace.
 */
namespace DX_Import_Free_Format_XLS.Forms
{
    public delegate void FindAndReplaceDelegate();
}
