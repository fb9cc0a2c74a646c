/*
 * Exposes a reader's notifications as .NET events. UHFMessage creates a hidden message window and
 * keeps its handle in _MsgWnd, which RFIDUHF passes to the native library on Init, Inventory and
 * the tag commands. The window's WndProc maps three custom messages to inventory, access and power
 * callbacks. Each callback raises its event only when a handler is attached.
 */
using System;
using Microsoft.WindowsCE.Forms;
using System.Runtime.InteropServices;

namespace RFID_UHF_Net
{
    public delegate void ReceivedInventory();
    public delegate void ReceivedMemoryData();
    public delegate void ReceivedPower(bool a_bPowerOn);

    public class UHFMessage
    {
        public event ReceivedInventory InventoryFunc;
        public event ReceivedMemoryData AccessFunc;
        public event ReceivedPower PowerFunc;

        //UHF ControlAPI/OEMAPI의 MessageWIndow
        private UHFMsgWindow _Msg;

        //이벤트 발생을 받기 위한 MessageWindow 핸들
        internal IntPtr _MsgWnd = IntPtr.Zero;

        //UHF 메시지 이벤트핸들러
        public UHFMessage()
        {
            _Msg = new UHFMsgWindow(this);
            // The handle is read once here, so the window exists before RFIDUHF can pass _MsgWnd
            // to native code.
            _MsgWnd = _Msg.Hwnd;
        }

        //UHF ControlAPI/OEMAPI의 이벤트(Callback)로 호출
        public void OnInventoryFunc()
        {
            if (InventoryFunc != null)
            {
                InventoryFunc();
            }
        }

        //UHF ControlAPI/OEMAPI의 이벤트(Callback)으로 호출
        public void OnAccessFunc()
        {
            if (AccessFunc != null)
            {
                AccessFunc();
            }
        }

        public void OnPowerFunc(bool a_bPowerOn)
        {
            if (PowerFunc != null)
            {
                PowerFunc(a_bPowerOn);
            }
        }

    }

    internal class UHFMsgWindow : MessageWindow
    {
        /// <summary>
        /// These values repeat RFIDUHF's constants and must stay equal to them.
        /// </summary>
        private const int WM_MSG_INVENTORY = 0x00005001;
        private const int WM_MSG_ACCESS = 0x00005002;
        private const int WM_MSG_POWER = 0x00005010;
        private UHFMessage _Manager;

        public UHFMsgWindow(UHFMessage Manager)
        {    
            _Manager = Manager;
        }

        //UHFMessage 매시지
        protected override void WndProc(ref Message msg)
        {  
            switch (msg.Msg)
            {
                // Message by Inventory (태그 인식)
                case WM_MSG_INVENTORY:
                    if (_Manager != null)
                    {
                        _Manager.OnInventoryFunc();
                    }
                    break;
                // Message by Access (태그 읽기/쓰기)
                case WM_MSG_ACCESS:
                    if (_Manager != null)
                    {
                        _Manager.OnAccessFunc();
                    }
                    break;
                case WM_MSG_POWER:
                    if (_Manager != null)
                    {
                        int[] intBuff = new int[2];
                        // WParam is treated as a pointer, and one int is copied from that address.
                        // A nonzero value becomes true; for example, 1 reports power on and 0
                        // reports power off.
                        Marshal.Copy(msg.WParam, intBuff, 0, 1);
                        bool bPowerOn = Convert.ToBoolean(intBuff[0]);
                        _Manager.OnPowerFunc(bPowerOn);
                    }
                    break;
            }
            // Every message reaches the base handler, including the three handled above.
            base.WndProc(ref msg);
        }

    }
}
