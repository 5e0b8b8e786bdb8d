' Gathers details about the running machine and process from System.Environment and WMI, keeps
' them as display strings in public fields, and formats them as an aligned text report.
' GetSystemInformation must run first: it fills the Environment-based fields itself, then calls
' one private helper per WMI class. Each helper opens a ManagementClass, reads the first instance
' (or sums all of them, for memory modules) and disposes what it opened. The helpers catch their
' own errors and their return values are ignored, so a failed query leaves its fields at
' "Unknown". m_bHaveData and m_szLastError reflect only exceptions that escape to
' GetSystemInformation.
Option Strict On

Imports System.Management

''' <summary>
''' Collect, store and report on information about the current machine and other TMS vitals.
''' Note: See the methods named Win32_* to see the exact *.MSI property mapping.
''' If additional properties need to be collected, read this link to find out what is available.
''' http://msdn.microsoft.com/library/en-us/wmisdk/wmi/computer_hardware_classes.asp
''' </summary>
Public Class CMSystemInformation
    ''' <summary>
    ''' Stays False until GetSystemInformation finishes without an exception reaching its Catch.
    ''' While it is False, ToString appends m_szLastError, so a report built before any collection
    ''' ends with "LAST ERROR: No Error".
    ''' </summary>
    Public m_bHaveData As Boolean = False
    Public m_szLastError As String = "No Error"
    Public m_szAppVersion As String = "Unknown"
    Public m_szOSVersion As String = "Unknown"
    ''' <summary>
    ''' Holds Environment.WorkingSet as a plain byte count, not scaled to MB.
    ''' </summary>
    Public m_szWorkingSetSize As String = "Unknown"
    Public m_szMachineName As String = "Unknown"
    Public m_szUserName As String = "Unknown"
    Public m_szUserDomainName As String = "Unknown"
    ''' <summary>
    ''' Holds the total of all memory modules in whole MB. It reads "-1" when WMI returns no
    ''' collection, and "0" when there are no instances or the query throws.
    ''' </summary>
    Public m_szPhysicalMemoryMB As String = "Unknown"
    Public m_szMotherBoard_Manufacturer As String = "Unknown"
    Public m_szMotherBoard_Product As String = "Unknown"
    Public m_szBIOS_Manufacturer As String = "Unknown"
    Public m_szBIOS_Version As String = "Unknown"
    Public m_szProcessor_Name As String = "Unknown"
    Public m_szProcessor_Version As String = "Unknown"
    ''' <summary>
    ''' Win32_PerfOS_Memory writes this field and the four below it directly from the first
    ''' performance instance. Only this one is in MB; the other four are shown unscaled as WMI
    ''' reports them.
    ''' </summary>
    Public m_szAvailableMBytes As String = "Unknown"
    Public m_szCacheBytes As String = "Unknown"
    Public m_szCacheBytesPeak As String = "Unknown"
    Public m_szCommitLimit As String = "Unknown"
    Public m_szCommitted As String = "Unknown"

    Public Overrides Function ToString() As String
        Dim sb As New System.Text.StringBuilder(2048)
        ' Leading spaces right-align the labels so the colons line up in one column. Every line
        ' except the optional error line ends with vbNewLine.
        sb.AppendFormat("           OS Version: {0}", m_szOSVersion)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("            Processor: {0}, Version {1}", m_szProcessor_Name, m_szProcessor_Version)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("   MB Physical Memory: {0}", m_szPhysicalMemoryMB)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("          Working Set: {0}", m_szWorkingSetSize)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("            User Name: {0}", m_szUserName)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("         Machine Name: {0}", m_szMachineName)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("     User Domain Name: {0}", m_szUserDomainName)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("          Motherboard: {0}, [{1}]", m_szMotherBoard_Manufacturer, m_szMotherBoard_Product)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("                 BIOS: {0} [{1}]", m_szBIOS_Manufacturer, m_szBIOS_Version)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("     Available MB RAM: {0}", m_szAvailableMBytes)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("          Bytes Cache: {0}", m_szCacheBytes)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("     Bytes Cache Peak: {0}", m_szCacheBytesPeak)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("   Bytes Commit Limit: {0}", m_szCommitLimit)
        sb.Append(Constants.vbNewLine)
        sb.AppendFormat("      Bytes Committed: {0}", m_szCommitted)
        sb.Append(Constants.vbNewLine)

        If (m_bHaveData = False) Then
            sb.AppendFormat("           LAST ERROR: {0}", m_szLastError)
        End If
        Return sb.ToString()
    End Function

    Public Function GetSystemInformation() As Boolean
        Try
            ' Each Environment read here can throw. An exception skips all the WMI helpers,
            ' leaving their fields at whatever they held before, and its message is stored in
            ' m_szLastError.
            m_szAppVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().FullName
            m_szOSVersion = System.Environment.OSVersion.ToString()
            m_szWorkingSetSize = System.Environment.WorkingSet.ToString()
            m_szMachineName = System.Environment.MachineName
            m_szUserName = System.Environment.UserName
            m_szUserDomainName = System.Environment.UserDomainName

            ' The helpers write the fields through ByRef arguments and report failure only through
            ' return values that are ignored here. Exceptions they catch never reach the Catch
            ' below, so m_bHaveData can be True while some fields still read "Unknown".
            m_szPhysicalMemoryMB = Win32_PhysicalMemory__CapacityMB().ToString()
            Win32_BaseBoard(m_szMotherBoard_Manufacturer, m_szMotherBoard_Product)
            Win32_BIOS(m_szBIOS_Manufacturer, m_szBIOS_Version)
            Win32_Processor(m_szProcessor_Name, m_szProcessor_Version)
            Win32_PerfOS_Memory()

        Catch ex As System.Exception
            m_bHaveData = False
            m_szLastError = ex.Message
            Return False
        End Try
        m_bHaveData = True
        Return True
    End Function

    ''' <summary>
    ''' WMI Win32_PhysicalMemory        Capacity
    ''' http://msdn.microsoft.com/library/en-us/wmisdk/wmi/win32_physicalmemory.asp
    ''' </summary>
    Private Function Win32_PhysicalMemory__CapacityMB() As Integer
        ' Wrapper returns WMI information
        Dim mc As New ManagementClass("Win32_PhysicalMemory")
        Dim mo As ManagementObject = Nothing
        Dim mcl As ManagementObjectCollection = Nothing
        Dim bGotData As Boolean = False
        Dim nTotalMB As Integer = 0
        Dim nCapacityMB As Integer

        Try
            mcl = mc.GetInstances()
            If (mcl Is Nothing) Then
                Return -1
            Else
                For Each mo In mcl
                    bGotData = True
                    ' Capacity is in bytes. It is integer-divided down to KB, then divided to MB
                    ' as a Double, which Convert.ToInt32 rounds to the nearest integer with ties
                    ' to even. For example, 4294967296 bytes gives 4194304 KB and then 4096 MB,
                    ' while 1536 KB would give 1.5, which rounds to 2. A module of 2 TiB or more
                    ' overflows the first conversion, and the Catch returns 0.
                    Dim uCapacity As UInt64 = CType(mo.GetPropertyValue("Capacity"), UInt64)
                    nCapacityMB = Convert.ToInt32(uCapacity \ 1024UL)
                    nCapacityMB = Convert.ToInt32(nCapacityMB / 1024.0)
                    nTotalMB += nCapacityMB
                    ' Each instance is disposed as the loop moves on. The Finally also disposes
                    ' whichever instance mo still refers to, which covers an exception thrown
                    ' partway through the loop.
                    mo.Dispose()
                Next
                ' An empty collection returns 0, the same value the Catch returns for a failed
                ' query.
                If bGotData = False Then
                    Return 0
                End If
            End If
        Catch ex As System.Exception
            Return 0
        Finally
            ' This runs on every exit, including the early Returns, so the collection and the
            ' class are released even when nothing was read.
            If (mo IsNot Nothing) Then mo.Dispose()
            If (mcl IsNot Nothing) Then mcl.Dispose()
            mc.Dispose()
        End Try
        Return nTotalMB
    End Function 'Win32_PhysicalMemory__CapacityMB

    ''' <summary>
    ''' http://msdn.microsoft.com/library/en-us/wmisdk/wmi/win32_baseboard.asp
    ''' Win32_BaseBoard             Manufacturer, Product, 
    ''' </summary>
    Private Function Win32_BaseBoard(ByRef szManufacturer As String, ByRef szProduct As String) As Boolean
        ' Wrapper returns WMI information
        Dim mc As New ManagementClass("Win32_BaseBoard")
        Dim mo As ManagementObject = Nothing
        Dim mcl As ManagementObjectCollection = Nothing
        Dim bGotData As Boolean = False

        Try
            mcl = mc.GetInstances()
            If (mcl Is Nothing) Then
                Return False
            Else
                For Each mo In mcl
                    bGotData = True
                    ' Only the first instance is read. Trim strips the ends, and Replace collapses
                    ' each pair of spaces in a single pass, so "A    B" with four spaces becomes
                    ' "A  B". A property that is Nothing makes Trim throw and the Catch returns
                    ' False. Because the arguments are the caller's fields passed ByRef, a
                    ' manufacturer already assigned stays written even when the product is not.
                    szManufacturer = CType(mo.GetPropertyValue("Manufacturer"), String).Trim().Replace("  ", " ")
                    szProduct = CType(mo.GetPropertyValue("Product"), String).Trim().Replace("  ", " ")
                    Exit For
                Next
                If bGotData = False Then
                    Return False
                End If
            End If
        Catch ex As System.Exception
            Return False
        Finally
            If (mo IsNot Nothing) Then mo.Dispose()
            If (mcl IsNot Nothing) Then mcl.Dispose()
            mc.Dispose()
        End Try
        Return True
    End Function 'Win32_BaseBoard

    ''' <summary>
    ''' http://msdn.microsoft.com/library/en-us/wmisdk/wmi/win32_bios.asp
    ''' Win32_BIOS                  Manufacturer, Version
    ''' </summary>
    Private Function Win32_BIOS(ByRef szManufacturer As String, ByRef szVersion As String) As Boolean
        ' Wrapper returns WMI information
        Dim mc As New ManagementClass("Win32_BIOS")
        Dim mo As ManagementObject = Nothing
        Dim mcl As ManagementObjectCollection = Nothing
        Dim bGotData As Boolean = False

        Try
            mcl = mc.GetInstances()
            If (mcl Is Nothing) Then
                Return False
            Else
                For Each mo In mcl
                    bGotData = True
                    ' This uses the same first-instance, trim and single-pass space collapse as
                    ' Win32_BaseBoard. A Nothing version leaves the manufacturer already written
                    ' to the caller's field.
                    szManufacturer = CType(mo.GetPropertyValue("Manufacturer"), String).Trim().Replace("  ", " ")
                    szVersion = CType(mo.GetPropertyValue("Version"), String).Trim().Replace("  ", " ")
                    Exit For
                Next
                If bGotData = False Then
                    Return False
                End If
            End If
        Catch ex As System.Exception
            Return False
        Finally
            If (mo IsNot Nothing) Then mo.Dispose()
            If (mcl IsNot Nothing) Then mcl.Dispose()
            mc.Dispose()
        End Try
        Return True
    End Function 'Win32_BIOS

    ''' <summary>
    ''' http://msdn.microsoft.com/library/en-us/wmisdk/wmi/win32_processor.asp
    ''' Win32_Processor             Name, Version
    ''' </summary>
    Private Function Win32_Processor(ByRef szName As String, ByRef szVersion As String) As Boolean
        ' Wrapper returns WMI information
        Dim mc As New ManagementClass("Win32_Processor")
        Dim mo As ManagementObject = Nothing
        Dim mcl As ManagementObjectCollection = Nothing
        Dim bGotData As Boolean = False

        Try
            mcl = mc.GetInstances()
            If (mcl Is Nothing) Then
                Return False
            Else
                For Each mo In mcl
                    bGotData = True
                    ' Processor strings are only trimmed, not space-collapsed. When WMI returns
                    ' several instances, only the first is used.
                    szName = CType(mo.GetPropertyValue("Name"), String).Trim()
                    szVersion = CType(mo.GetPropertyValue("Version"), String).Trim()
                    Exit For
                Next
                If (bGotData = False) Then
                    Return False
                End If
            End If
        Catch ex As System.Exception
            Return False
        Finally
            If (mo IsNot Nothing) Then mo.Dispose()
            If (mcl IsNot Nothing) Then mcl.Dispose()
            mc.Dispose()
        End Try
        Return True
    End Function 'Win32_Processor

    ''' <summary>
    ''' http://msdn.microsoft.com/library/en-us/wmisdk/wmi/win32_perfformatteddata_perfos_memory.asp
    ''' Win32_PerfFormattedData_PerfOS_Memory
    ''' </summary>
    Private Function Win32_PerfOS_Memory() As Boolean
        ' Wrapper returns WMI information
        Dim mc As New ManagementClass("Win32_PerfFormattedData_PerfOS_Memory")
        Dim mo As ManagementObject = Nothing
        Dim mcl As ManagementObjectCollection = Nothing
        Dim bGotData As Boolean = False

        Try
            mcl = mc.GetInstances()
            If (mcl Is Nothing) Then
                Return False
            Else
                For Each mo In mcl
                    bGotData = True
                    ' This assigns the class fields directly rather than through ByRef arguments.
                    ' If a later property fails to convert, the fields assigned before it keep
                    ' their new values and the rest keep their old ones.
                    m_szAvailableMBytes = (CType(mo.GetPropertyValue("AvailableMBytes"), UInt64)).ToString()
                    m_szCacheBytes = (CType(mo.GetPropertyValue("CacheBytes"), UInt64)).ToString()
                    m_szCacheBytesPeak = (CType(mo.GetPropertyValue("CacheBytesPeak"), UInt64)).ToString()
                    m_szCommitLimit = (CType(mo.GetPropertyValue("CommitLimit"), UInt64)).ToString()
                    m_szCommitted = (CType(mo.GetPropertyValue("CommittedBytes"), UInt64)).ToString()
                    Exit For
                Next
                If (bGotData = False) Then
                    Return False
                End If
            End If
        Catch ex As System.Exception
            Return False
        Finally
            If (mo IsNot Nothing) Then mo.Dispose()
            If (mcl IsNot Nothing) Then mcl.Dispose()
            mc.Dispose()
        End Try
        Return True
    End Function 'Win32_PerfOS_Memory

End Class 'CMSystemInformation
