#!/bin/sh
# Builds everything: the device stand-ins (C, gcc) and every project of Devices.slnx.
set -e
cd "$(dirname "$0")"
sh stubs/device/build.sh build/native
dotnet build Devices.slnx -nologo -v q -clp:ErrorsOnly
