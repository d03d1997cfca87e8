#!/usr/bin/env bash
# Device registry stand-in: seeds Mono's registry (HKLM under /etc/mono/registry, or $MONO_REGISTRY_PATH)
# with the values a CE terminal holds and the code reads: the auto power-off timeouts (seconds) under
# HKLM\SYSTEM\CurrentControlSet\Control\Power (ZendaRa DeviceUtilities.ShortestTimeoutInterval).
root=${MONO_REGISTRY_PATH:-/etc/mono/registry}
dir="$root/LocalMachine/system/currentcontrolset/control/power"
[ -f "$dir/values.xml" ] && exit 0
mkdir -p "$dir" && cat > "$dir/values.xml" <<'XML'
<values>
<value name="BattPowerOff" type="int">120</value>
<value name="ExtPowerOff" type="int">0</value>
<value name="ScreenPowerOff" type="int">60</value>
</values>
XML
