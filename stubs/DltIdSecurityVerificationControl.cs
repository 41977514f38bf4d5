/*
 * Device stand-in (stubs/): the DltId security-verification control. Its items come from the
 * last scan that Escaner read: keys seguridad1, seguridad2, ... each "name;state;description",
 * where state is ok, aviso or error, and an empty state marks a check that was not done.
 */
using System;
using System.Runtime.InteropServices;
using DltIdAx4Lib;

namespace DltIdStub
{
    [Guid("FBAFB820-C800-4F0C-948E-8D17BFD1AE20")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DltIdSecurityVerificationControl : IDltIdSecurityVerification
    {
        /// <summary>0 when a document was read, -1 when there is none to verify.</summary>
        public int DLTGetProcessingResult()
        {
            return Escaner.Campo("numero_documento") != "" || Escaner.Campo("numero_passaporte") != "" || Escaner.Campo("tipo_documento") != "" ? 0 : -1;
        }

        public int DLTGetVerificationItemsCount()
        {
            int count = 0;
            while (Escaner.Campo("seguridad" + (count + 1)) != "")
                count++;
            return count;
        }

        public DltIdSecurityVerificationItem DLTGetVerificationItem(int nItem)
        {
            string[] parts = (Escaner.Campo("seguridad" + (nItem + 1)) + ";;").Split(';');
            DltIdSecurityVerificationItem item = new DltIdSecurityVerificationItem();
            item.id = (nItem + 1).ToString();
            item.name = parts[0].Trim();
            string estado = parts[1].Trim().ToLowerInvariant();
            item.done = (sbyte)(estado == "" ? 0 : 1);
            item.status = estado == "ok" ? DltIdSecurityVerificationStatus.SVS_Success
                : estado == "aviso" ? DltIdSecurityVerificationStatus.SVS_Warning
                : estado == "" ? DltIdSecurityVerificationStatus.SVS_Undefined
                : DltIdSecurityVerificationStatus.SVS_Error;
            item.statusDescription = parts[2].Trim() != "" ? parts[2].Trim() : item.name + ": " + estado;
            return item;
        }

        /// <summary>Error if any check failed, else warning if any warned; undefined if none was done.</summary>
        public DltIdSecurityVerificationStatus DLTGetGlobalStatus()
        {
            bool hecho = false, aviso = false;
            int items = DLTGetVerificationItemsCount();
            for (int i = 0; i < items; i++)
            {
                DltIdSecurityVerificationItem item = DLTGetVerificationItem(i);
                if (item.done != 1)
                    continue;
                if (item.status == DltIdSecurityVerificationStatus.SVS_Error)
                    return DltIdSecurityVerificationStatus.SVS_Error;
                hecho = true;
                aviso |= item.status == DltIdSecurityVerificationStatus.SVS_Warning;
            }
            return !hecho ? DltIdSecurityVerificationStatus.SVS_Undefined
                : aviso ? DltIdSecurityVerificationStatus.SVS_Warning : DltIdSecurityVerificationStatus.SVS_Success;
        }

        public string DLTGetGlobalDescription() { return DLTGetGlobalStatus().ToString(); }
    }
}
