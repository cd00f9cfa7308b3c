# make test: builds the stand-ins, the program and its tests, and runs the tests under Xvfb.
# make run MODEL=580: starts the program on a BIOS image of that model (560, 580, 520EX, 520M2,
# 650, none) and the device state of stubs/device-state.txt, with the stand-ins of stubs/.
MODEL ?= 580
BIOS_560 = NORVORA-560 Bios Rev:1.2
BIOS_580 = BIOS VJ1.05A
BIOS_520EX = 520EX V1.3
BIOS_520M2 = 520M2 BIOS R:1.04
BIOS_650 = AMIBIOS-0650-0802
BIOS_none = PLAIN PC BIOS
export PATH := $(CURDIR)/stubs/bin:$(PATH)
export LD_LIBRARY_PATH := $(CURDIR)/stubs/bin
J2_DEVICE_STATE ?= $(CURDIR)/stubs/device-state.txt
export J2_DEVICE_STATE

stubs/bin/debug: stubs/debug.c
	mkdir -p stubs/bin && gcc -Wall -O2 -o $@ $<

stubs/bin/libinpout32.so: stubs/inpout32.c
	mkdir -p stubs/bin && gcc -Wall -O2 -shared -fPIC -o $@ $<

stubs/bin/cmd: stubs/cmd.c
	mkdir -p stubs/bin && gcc -Wall -O2 -o $@ $<

stubs: stubs/bin/cmd stubs/bin/debug stubs/bin/libinpout32.so

test: stubs
	xvfb-run -a dotnet test tests

run: stubs
	dotnet build src
	mkdir -p run && printf '%s' '$(BIOS_$(MODEL))' > run/bios.img
	cd run && J2_BIOS_IMAGE=$(CURDIR)/run/bios.img mono ../src/bin/Debug/net48/J2Health.exe

.PHONY: stubs test run
