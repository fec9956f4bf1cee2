#!/usr/bin/env bash
# Builds K8055RC (if needed) and starts it under the display ($DISPLAY, else a virtual one) with
# the stand-ins of stubs/: the card state file, the web logger, the SMTP server, Explorer/Notepad.
set -e
top=$(cd "$(dirname "$0")" && pwd)
out=$top/src/bin/Debug/net48
dotnet build "$top/src/K8055RC.vbproj" -nologo -v q
[ -f "$out/K8055RC.ini" ] || cp "$top/stubs/K8055RC.ini" "$out/"
[ -f "$out/k8055.state" ] || cp "$top/stubs/k8055/k8055.state" "$out/"
bash "$top/stubs/start-services.sh"
cd "$out"
export PATH="$top/stubs/bin:$PATH" MONO_IOMAP=all K8055_STATE="$out/k8055.state"
# The update site is the web logger stand-in's https downloads; the update check's internet test
# (another site) goes through the stand-in's proxy.
export VELSAVIO_DOWNLOAD=https://localhost/downloads http_proxy=http://localhost:80 no_proxy=localhost
if [ -n "$DISPLAY" ]; then exec mono K8055RC.exe; else exec xvfb-run -a mono K8055RC.exe; fi
