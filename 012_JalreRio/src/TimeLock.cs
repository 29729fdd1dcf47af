/*
 * Manages a date-ordered list of up to 24 keyed expiry records kept in controller flash, plus the
 * work-time counter and the clock values the Driver exposes. Each record takes one 12-byte slot:
 * up to eight key characters, then the day, the month and a two-byte year. The add and remove
 * paths keep slots sorted by date and contiguous, so slot 0 holds the earliest lock and the first
 * empty slot ends the list. Only slot 0 is loaded on construction or reconnect; the other slots
 * are read lazily before any listing or edit, and every edit rewrites the shifted slots and then
 * reloads.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;

namespace JalreRio
{
public class TimeLock
{
    /// <summary>
    /// In-memory copy of one flash slot.
    /// </summary>
    private class TL
    {
        public DateTime Date;
        public String Key;

        /// <summary>
        /// Bytes 0–7 hold the key characters, each cast to a byte; unused key bytes stay zero, so
        /// the reader stops there. Bytes 8 and 9 hold the day and month, and 10 and 11 hold the low
        /// and high bytes of the year, so a year of 0x07D0 is stored as 0xD0, 0x07.
        /// </summary>
        public Byte[] ToArray()
        {
            Byte[] Result = new Byte[12];

            char[] CA = Key.ToCharArray();
            for (int i = 0; i < CA.Length; i++)
            {
                Result[i] = (Byte)CA[i];
            }
            Result[8] = (Byte)Date.Day;
            Result[9] = (Byte)Date.Month;
            Result[10] = (Byte)(Date.Year & 0xFF);
            Result[11] = (Byte)(Date.Year >> 8);

            return Result;
        }
        public TL(String Key, DateTime Date)
        {
            this.Key = Key;
            this.Date = Date;
        }
    }

    /// <summary>
    /// Tick count at which Delay last let a caller through.
    /// </summary>
    private int T0 = Environment.TickCount;
    /// <summary>
    /// Cached records in slot order, so a list index equals its flash slot number.
    /// </summary>
    private List<TL> TLS = new List<TL>();
    /// <summary>
    /// Tick count taken by WorkStart; 0 means no timed period is running.
    /// </summary>
    private int myWorkTime = 0;
    /// <summary>
    /// Work units counted locally until SaveWorkCounter writes them to the Driver.
    /// </summary>
    private int myWorkCounterValue;
    private Driver SolteZa;

    /// <summary>
    /// Subscribes first so that later reconnects reload the list, then loads slot 0 only when the
    /// Driver reports the TimeLock flag.
    /// </summary>
    public TimeLock(Driver SolteZa)
    {
        this.SolteZa = SolteZa;

        SolteZa.OnlineChanged += SolteZa_OnlineChanged;

        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) != 0x00)
        {
            SetTimeLock();
        }
    }
    /// <summary>
    /// Reloads only on going online, and not when the NonSensitiveDecaked flag is set.
    /// </summary>
    private void SolteZa_OnlineChanged(bool Value)
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) == 0x00)
        {
            if (Value)
            {
                SetTimeLock();
            }
        }
    }

    /// <summary>
    /// Clears the cache and the Read flag so the next ReadRestTimeLock fetches slots 1–23 again.
    /// Here only slot 0 is read, which is all TimeLockExist and TimeLockActivated need.
    /// </summary>
    private void SetTimeLock()
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return;

        Read = false;
        TLS.Clear();

        TL TempTL = ConvertToTL(SolteZa.ReadControllerMemory(Driver.MemoryType.ControllerFlash, 0));
        if (TempTL != null)
        {
            TLS.Add(TempTL);
        }
    }
    /// <summary>
    /// A null result or a zero first byte marks an empty slot. Key reading stops at the first zero
    /// byte or after eight characters.
    /// </summary>
    private TL ConvertToTL(Byte[] R)
    {
        if (R == null || R[0] == 0x00) return null;

        System.Text.StringBuilder SB = new System.Text.StringBuilder();
        for (int i = 0; i < 8; i++)
        {
            if (R[i] <= 0x00) break;
            SB.Append((char)R[i]);
        }
        // Bytes that do not form a valid day, month and year make the DateTime constructor throw.
        return new TL(SB.ToString(), new DateTime((R[11] << 8) + R[10], R[9], R[8]));
    }

    #region Common functions of TimeLock List
    /// <summary>
    /// Returns keys earliest first, or null when the flags block access or no lock is loaded.
    /// </summary>
    public String[] GetTimeLockKeys()
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return null;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return null;

        if (TLS.Count == 0) return null;

        ReadRestTimeLock();

        String[] Result = new String[TLS.Count];
        for (int i = 0; i < TLS.Count; i++)
        {
            Result[i] = TLS[i].Key;
        }
        return Result;
    }
    public DateTime[] GetTimeLocks()
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return null;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return null;

        if (TLS.Count == 0) return null;

        ReadRestTimeLock();

        DateTime[] Result = new DateTime[TLS.Count];
        for (int i = 0; i < TLS.Count; i++)
        {
            Result[i] = TLS[i].Date;
        }
        return Result;
    }
    /// <summary>
    /// True once slots 1–23 have been fetched since the last SetTimeLock.
    /// </summary>
    bool Read = false;
    private void ReadRestTimeLock()
    {
        if (!Read)
        {
            Read = true;

            // Stops at the first empty slot, so a zeroed slot ends the list.
            for (int i = 1; i < 24; i++)
            {
                TL TempTL = ConvertToTL(SolteZa.ReadControllerMemory(Driver.MemoryType.ControllerFlash, i));
                if (TempTL == null) return;
                TLS.Add(TempTL);
            }
        }
    }
    public bool TimeLockExist { get { return TLS.Count > 0; } }
    /// <summary>
    /// True when the date of the controller clock has reached the date of the earliest lock.
    /// </summary>
    public bool TimeLockActivated()
    {
        if (TLS.Count == 0) return false;
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return false;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return false;

        Delay();

        return SolteZa.InternalClock.Date >= TLS[0].Date;
    }
    #endregion

    /// <summary>
    /// Holds the caller until at least 500 ms have passed since the previous release, polling in
    /// 100 ms steps, then starts a new interval. Called 200 ms after the last release, it sleeps
    /// three times before returning.
    /// </summary>
    private void Delay()
    {
        while (Environment.TickCount - T0 < 500)
        {
            Thread.Sleep(100);
        }
        T0 = Environment.TickCount;
    }

    /// <summary>
    /// With Index -1 every slot is searched; with Index of 0 or more only that slot is compared,
    /// and a mismatch shows "Wrong key". Returns the freed slot, or -1.
    /// </summary>
    public int RemoveTimeLock(String Key, int Index = -1)
    {
        if (TLS.Count == 0) return -1;
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return -1;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return -1;

        ReadRestTimeLock();

        Delay();

        for (int i = Math.Max(0, Index); i < (Index < 0 ? TLS.Count : Index + 1); i++)
        {
            TL Temp = TLS[i];
            if (Temp.Key == Key)
            {
                // With three locks, removing slot 0 writes slot 1 into slot 0 and slot 2 into slot
                // 1, then zeroes slot 2, so no gap is left.
                for (int j = i; j < TLS.Count - 1; j++)
                {
                    SolteZa.WriteControllerMemory(Driver.MemoryType.ControllerFlash, j,
                        TLS[j + 1].ToArray());
                }
                SolteZa.WriteControllerMemory(Driver.MemoryType.ControllerFlash, TLS.Count - 1,
                    new Byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 });

                // The cache no longer matches flash, so it is reloaded.
                SetTimeLock();
                return i;
            }
        }
        MessageBox.Show(Index < 0 ? "Key not found." : "Wrong key.", "Brineto", MessageBoxButtons.OK, MessageBoxIcon.Error);
        return -1;
    }
    /// <summary>
    /// Returns the slot written, or -1 for an empty key, a full list of 24, or a key that
    /// duplicates one already stored after being cut to eight characters.
    /// </summary>
    public int AddTimeLock(String Key, DateTime Date)
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return -1;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return -1;

        if (Key == null || Key.Length == 0) return -1;

        ReadRestTimeLock();

        if (TLS.Count >= 24) return -1;

        if (Key.Length > 8)
            Key = Key.Substring(0, 8);

        foreach (TL Temp in TLS)
        {
            if (Temp.Key == Key)
            {
                MessageBox.Show("Duplicate key", "Brineto", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return -1;
            }
        }

        TL NewTL = new TL(Key, Date);

        int i;
        // Finds the first record with a strictly later date, so records with an equal date stay
        // ahead of the new one. Records are shifted from the top down, so none is overwritten
        // before it is copied. With dates d1 and d3, adding d2 gives i = 1: slot 2 gets d3 and
        // slot 1 gets the new record. With no later date, i equals Count and the record is
        // appended.
        for (i = 0; i < TLS.Count; i++)
        {
            TL Temp = TLS[i];
            if (Date < Temp.Date)
            {
                for (int j = TLS.Count; j > i; j--)
                {
                    SolteZa.WriteControllerMemory(Driver.MemoryType.ControllerFlash, j, TLS[j - 1].ToArray());
                }
                break;
            }
        }
        SolteZa.WriteControllerMemory(Driver.MemoryType.ControllerFlash, i, NewTL.ToArray());

        SetTimeLock();
        return i;
    }
    public bool ClearTimeLocks(String ACode)
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return false;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return false;

        if (TLS.Count == 0) return false;

        Delay();

        // Clears only when Register accepts ACode with the value -TagNumber - 1; on success the
        // tag is increased, all 24 slots are zeroed and the cache is emptied without a reload.
        if (SolteZa.Register(ACode, -SolteZa.TagNumber - 1))
        {
            SolteZa.IncreaseTag();

            for (int i = 0; i < 24; i++)
            {
                SolteZa.WriteControllerMemory(Driver.MemoryType.ControllerFlash, i,
                    new Byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 });
            }
            Read = false;
            TLS.Clear();
            return true;
        }
        return false;
    }
    /// <summary>
    /// Tries each date from 32 days before to 93 days after the stored one, passing its month and
    /// day as a number, so day 7 of month 3 gives "0307", parsed as 307. The first date Register
    /// accepts replaces the record through RemoveTimeLock and AddTimeLock, which re-sorts it; the
    /// result is false if the key is absent or no date is accepted.
    /// </summary>
    public bool ModifyTimeLock(String Key, String ACode)
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return false;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return false;

        ReadRestTimeLock();

        for (int i = 0; i < TLS.Count; i++)
        {
            TL Temp = TLS[i];
            if (Temp.Key == Key)
            {
                for (int j = -32; j < 94; j++)
                {
                    DateTime DT = Temp.Date.AddDays(j);
                    if (SolteZa.Register(ACode, int.Parse(DT.ToString("MMdd"))))
                    {
                        RemoveTimeLock(Key);
                        AddTimeLock(Key, DT);

                        SetTimeLock();
                        return true;
                    }
                }
                return false;
            }
        }
        return false;
    }
    /// <summary>
    /// Runs the same date search on the earliest lock only, and only once the controller clock has
    /// reached its date.
    /// </summary>
    public bool ModifyTimeLock(String ACode)
    {
        if ((SolteZa.Status.Control & Driver.ControlStatus.NonSensitiveDecaked) != 0x00) return false;
        if ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) == 0x00) return false;

        ReadRestTimeLock();

        if (TLS.Count == 0) return false;

        TL Temp = TLS[0];

        if (SolteZa.InternalClock.Date >= Temp.Date)
        {
            String Key = Temp.Key;
            for (int j = -32; j < 94; j++)
            {
                DateTime DT = Temp.Date.AddDays(j);
                if (SolteZa.Register(ACode, int.Parse(DT.ToString("MMdd"))))
                {
                    RemoveTimeLock(Key);
                    AddTimeLock(Key, DT);

                    SetTimeLock();
                    return true;
                }
            }
        }
        return false;
    }
    #region Common functions of TimeLock
    public DateTime DateTime
    {
        set
        {
            SolteZa.InternalClock = value;
        }
        get
        {
            return SolteZa.InternalClock;
        }
    }
    public int TagNumber
    {
        get
        {
            // Reports one more than the Driver's tag number.
            return SolteZa.TagNumber + 1;
        }
    }
    public DateTime ProductDate
    {
        get
        {
            return SolteZa.ProductDate;
        }
    }
    public int WorkValue
    {
        get
        {
            return SolteZa.WorkValue;
        }
    }
    /// <summary>
    /// Negative values add nothing.
    /// </summary>
    public void IncreaseWorkCounter(int Value)
    {
        myWorkCounterValue += Math.Max(Value, 0);
    }
    public void IncreaseWorkCounter()
    {
        ++myWorkCounterValue;
    }
    /// <summary>
    /// Adds the pending count to the Driver's WorkValue in one write and resets it; nothing is
    /// written when the count is zero.
    /// </summary>
    public void SaveWorkCounter()
    {
        if (myWorkCounterValue == 0) return;

        SolteZa.WorkValue += myWorkCounterValue;
        myWorkCounterValue = 0;
        Thread.Sleep(30);
    }
    public int WorkCounter
    {
        get
        {
            return SolteZa.WorkValue;
        }
    }
    public void WorkStart()
    {
        if (myWorkTime == 0)
        {
            myWorkTime = Environment.TickCount;
        }
    }
    /// <summary>
    /// Adds the whole seconds since WorkStart, dropping fractions, so 2,750 ms adds 2. The update
    /// is skipped when the tick count is not greater than the start value, as after a tick-count
    /// wrap.
    /// </summary>
    public void WorkEnd()
    {
        if (myWorkTime != 0)
        {
            int T = Environment.TickCount;
            if (T > myWorkTime)
            {
                SolteZa.WorkValue += (T - myWorkTime) / 1000;
                Thread.Sleep(30);
            }
            myWorkTime = 0;
        }
    }
    /// <summary>
    /// Treats WorkValue as seconds, so 3725 is shown as "0001:02:05".
    /// </summary>
    public String WorkTime
    {
        get
        {
            return (SolteZa.WorkValue / 3600).ToString("0000") + ":"
                + (SolteZa.WorkValue % 3600 / 60).ToString("00") + ":"
                + (SolteZa.WorkValue % 60).ToString("00");
        }
    }
    public bool MemoryAccess
    {
        get
        {
            return SolteZa.MemoryAccess;
        }
    }
    /// <summary>
    /// The clock may be set only when the TimeLock flag is set, memory access is available and no
    /// lock is loaded.
    /// </summary>
    public bool DateTimeUpdatable
    {
        get
        {
            return ((SolteZa.Status.Control & Driver.ControlStatus.TimeLock) != 0x00) &&
                SolteZa.MemoryAccess &&
                (TLS.Count == 0);
        }
    }
    //Indicate the internal oscillator error 
    public bool ClockError
    {
        get
        {
            return SolteZa.InternalClockOscillatorError;
        }
    }
    //Indicate the battry error 
    public bool BattryError
    {
        get
        {
            return SolteZa.InternalClockBattryError;
        }
    }
    #endregion
}
}
