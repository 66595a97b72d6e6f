/*
 * Defines the device class and type codes and SaverDevice, a Saver-class GalletroDevice whose
 * interface members report NotImplemented, while its command path does real USB work.
 * ProcessCommand packs a command's JSON text and optional binary payload into a bulk-transfer
 * packet and adds it to the inherited TX queue. GetUSBResponse then takes raw replies from the RX
 * queue and matches them to the command by ID. Both steps record the outcome in the last-error
 * state and in the command and reply strings kept by the base class.
 */
using System;
using System.IO.Ports;
using System.Threading;
using System.Collections.Concurrent;
using System.ComponentModel;

using Newtonsoft.Json;

namespace SaverAPI {
    /// <summary>
    /// Undefined (-1) is the value for a device whose class has not been set.
    /// </summary>
    public enum GalletroDeviceClass : int {
        Undefined = -1,
        Saver = 0,
    }

    /// <summary>
    /// The DLL-based constructor uses Undefined here until the type is assigned.
    /// </summary>
    public enum GalletroDeviceTypes : int {
        Undefined = -1,
        SaverAT = 0,
        SaverAM = 1,
        SaverAL = 2
    }

    public class SaverDevice: GalletroDevice {
        /// <summary>
        /// The parameterless form is not tied to a DLL handle, so it fixes the type to SaverAT.
        /// </summary>
        public SaverDevice(): base () {
             DeviceClass = GalletroDeviceClass.Saver;
             DeviceType = GalletroDeviceTypes.SaverAT;
        }

        /// <summary>
        /// Unlike the parameterless constructor, this one leaves DeviceType Undefined rather than
        /// assuming SaverAT.
        /// </summary>
        public SaverDevice(SaverDLL dll, string devID, string pnpID, string devName, 
            CancellationTokenSource ct, Mutex mut): 
            base(dll, devID, pnpID, devName, ct, mut) {
            DeviceClass = GalletroDeviceClass.Saver;
            DeviceType = GalletroDeviceTypes.Undefined;
        }


        #region Interface Implementation

        /// <summary>
        /// Every override in this region only records NotImplemented through SetLastError. Those
        /// typed ErrorInformation return what SetLastError returns, and data getters return null,
        /// so callers should read GetLastError to tell this case from other failures.
        /// </summary>
        public override ErrorInformation Connect() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }


        public override ErrorInformation Disconnect() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
         }

        public override ErrorInformation ExecuteSaverCommand(
            SaverExecuteCmdEnum cmd) {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override SaverStatus GetStatus() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverConfiguration GetConfiguration() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverCellConfiguration GetCellConfiguration() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented,null);
            SetLastError(e);
            return null;
        }

        public override SaverCellStatus GetCellStatus() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override string GetCellAPN(){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverGPSConfiguration GetGPSConfiguration() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverInformation GetSystemInformation() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverCalibration GetCalibration() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }
        
        public override ErrorInformation SetConfiguration(SaverConfiguration newConfig){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation SetCellConfiguration(
            SaverCellConfiguration newConfig){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation SetCellAPN(string newAPN) {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation SetGPSConfiguration(
            SaverGPSConfiguration newConfig){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation SetSystemInformation(SaverInformation newInfo) {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation SetCalibration(SaverCalibration newCal){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation SetAttachment(SaverAttachment attach){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override ErrorInformation ClearAttachment(SaverAttachmentType slot){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            return SetLastError(e);
        }

        public override SaverAttachment GetAttachment(SaverAttachmentType slot){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override int[] GetEventList() {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverEventData[] GetTimerEvents(int eventID, int Count){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverEventData[] GetSignalEvents(int eventID, int first, int count, bool headerOnly){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        public override SaverATSaverAMDeviceData GetAllEventData(string fileName, bool showProgress, ref int cntLostEvents) {
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
            return null;
        }

        /// <summary>
        /// No result is written to args; the NotImplemented error is the only effect.
        /// </summary>
        internal override void GetAllDataAsynch(DoWorkEventArgs args){
            ErrorInformation e = new ErrorInformation(SaverError.NotImplemented, null);
            SetLastError(e);
        }

        public override SaverATSaverAMDeviceData ReadEventDataFromFile(string fileName) {
            SetLastError(new ErrorInformation(SaverError.NotImplemented, null));
            return null;
        }

        /// <summary>
        /// Adds nothing to the base text, so the device is described the same way as any
        /// GalletroDevice.
        /// </summary>
        public override string ToString() {
            return base.ToString();
        }

        #endregion Interface Implementation

        #region Saver Specific

        /// <summary>
        /// Clearing the error to OK first lets GetUSBResponse see whether an error was already
        /// recorded before it chooses the Timeout code.
        /// </summary>
        internal override SaverJSONReplyPacket ProcessCommand(CommandInfo cmdInfo, int timeout, bool concatenate) {
            SetLastError(SaverError.OK);

            // A null command sends nothing and returns null, with OperationFailed set and the
            // command string cleared.
            if (cmdInfo == null) {
                SetLastError(SaverError.OperationFailed);
                UpdateCmdString("", false);
                UpdateReplyString("Command Buffer was empty", false);
                return null;
            }

            UpdateCmdString(cmdInfo.jsonTxt, concatenate);
            SaverDLL.USB_BULK_TRANSFER_JSON cmd = new SaverDLL.USB_BULK_TRANSFER_JSON();
            // The JSON text goes in first and any binary block is added after it in the same
            // packet, so both travel as one transfer.
            cmd.AddString(CleanForXmit(cmdInfo.jsonTxt));
            if (cmdInfo.jsonBinary != null) {
                cmd.AddByteArray(cmdInfo.jsonBinary);
            }
            // After this Add, the packet belongs to the TX queue. The reply is read from a
            // separate RX queue, so the two are linked only by cmdID.
            usbMsgQueueTX.Add(cmd);

            return GetUSBResponse(cmdInfo.cmdID, timeout, concatenate);
        }


        /// <summary>
        /// The timeout applies to each wait. Every discarded stale reply starts a new wait, so the
        /// total time can exceed the timeout.
        /// </summary>
        private SaverJSONReplyPacket GetUSBResponse(int id, int timeout, bool concatenate) {
            Boolean repeat = false;
            SaverJSONReplyPacket reply = null;
            do {
                byte[] bData;
                // A false result means nothing arrived in the wait, and the timeout branch below
                // handles it.
                if (usbMsgQueueRX.TryTake(out bData, timeout)) {
                    repeat = false;
                    // If the bytes cannot be turned into a packet, reply is null and repeat stays
                    // false. The method then returns null and reports the last error's message.
                    reply = DeserializeJSONMessage(bData);
                    if (reply != null) {
                        // A lower ID is a late reply to an earlier command and is dropped. For
                        // example, waiting for 5 and receiving 3 then 5 discards 3 and returns 5.
                        // A higher ID is also dropped when it is UInt16.MaxValue and id is 1,
                        // since that reply belongs to the command sent just before the counter
                        // wrapped.
                        if (reply.SaverAT.CmdID < id) repeat = true;
                        else if (reply.SaverAT.CmdID > id)
                            if((reply.SaverAT.CmdID == UInt16.MaxValue) && (id == 1)) repeat = true;
                            else {
                                // Any other higher ID means the device answered a command not yet
                                // sent from here, so the exchange stops with OperationFailed.
                                repeat = false;
                                reply = null;
                                SetLastError(SaverError.OperationFailed, "Error: Commands out of synch while communicating with Saver AT");
                            }
                    }
                } else {
                    repeat = false;
                    reply = null;
                    // An error already set during this exchange is kept, and Timeout is recorded
                    // only when none was.
                    if (GetLastError().errorCode == SaverError.OK) SetLastError(SaverError.Timeout);
                    UpdateReplyString("Error: Command Timeout while communicating with Saver AT", concatenate);
                }
            } while (repeat);

            // On success the reply string shows the packet. On failure it shows the last error's
            // message, added after any timeout text written above.
            if (reply != null) UpdateReplyString(reply.ToString(), concatenate);
            else UpdateReplyString(GetLastError().errorMessage, concatenate);

            return reply;
        }
        #endregion
    }
}
