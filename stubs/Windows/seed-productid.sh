#!/bin/sh
# Stand-in for Windows' ProductId registry value (HKLM\Software\Microsoft\Windows\CurrentVersion):
# seeds it into Mono's registry when it is absent, as four digits-only groups taken from this
# machine's id, none all zeros.
id=$(cat /etc/machine-id 2>/dev/null || hostname | md5sum)
groups=""
for part in $(echo "$id" | cut -c1-32 | sed 's/\(........\)/\1 /g'); do
    groups="$groups-$(( 0x$part % 90000 + 10000 ))"
done
printf '%s\n' 'var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\Microsoft\Windows\CurrentVersion");
if ((key.GetValue("ProductId") ?? "").ToString() == "") key.SetValue("ProductId", "'"${groups#-}"'");' | csharp > /dev/null
