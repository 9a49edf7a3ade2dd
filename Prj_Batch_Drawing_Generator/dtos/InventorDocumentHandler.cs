/*
 * Wraps one Inventor document for use in a using block. The constructor reuses an already open
 * document whose full path matches, or else opens the file without showing it. Dispose closes the
 * document only when the constructor opened it. Any failure during lookup or opening leaves Doc
 * null, which IsValid reports, so callers should check IsValid before touching Doc. Dispose also
 * clears Doc, so a second call returns at once.
 */
using System;
using Inventor;

namespace Prj_Batch_Drawing_Generator.dtos
{
    public sealed class InventorDocumentHandler : IDisposable
    {
        private readonly Inventor.Application _invApp;
        /// <summary>
        /// True only when the constructor opened the document itself; Dispose uses this flag to
        /// decide whether to close it.
        /// </summary>
        private readonly bool _abiertoPorNosotros;

        public Document Doc { get; private set; }
        public bool IsValid => Doc != null;

        public InventorDocumentHandler(Inventor.Application inventorApp, string filePath)
        {
            _invApp = inventorApp ?? throw new ArgumentNullException(nameof(inventorApp));

            try
            {
                Doc = BuscarAbierto(filePath);

                if (Doc != null)
                {
                    _abiertoPorNosotros = false;
                }
                else
                {
                    // A null or blank path also reaches this call, because the lookup returns null
                    // for it; any exception thrown here is caught below.
                    Doc = _invApp.Documents.Open(filePath, false);
                    _abiertoPorNosotros = true;
                }
            }
            catch
            {
                // Swallows every exception; _abiertoPorNosotros then keeps its default of false.
                Doc = null;
            }
        }

        /// <summary>
        /// Returns the first open document whose FullFileName matches the path, ignoring case;
        /// documents whose name throws when read are skipped.
        /// </summary>
        private Document BuscarAbierto(string filePath)
        {
            if (string.IsNullOrWhiteSpace(filePath))
                return null;

            foreach (Document d in _invApp.Documents)
            {
                try
                {
                    if (string.Equals(
                        d.FullFileName,
                        filePath,
                        StringComparison.OrdinalIgnoreCase))
                    {
                        return d;
                    }
                }
                catch { }
            }

            return null;
        }

        public void Dispose()
        {
            if (Doc == null)
                return;

            try
            {
                if (_abiertoPorNosotros)
                {
                    if (Doc.Dirty)
                        Doc.Close(false);
                    else
                        Doc.Close(true);
                }
            }
            catch { }
            finally
            {
                // Runs even if Close throws, so IsValid becomes false and later Dispose calls
                // return early.
                Doc = null;
            }
        }
    }
}
