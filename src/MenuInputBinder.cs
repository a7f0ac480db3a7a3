/*
 * On the owning client only, creates a new set of input actions tied to this PlayerInput's devices
 * and enables the UndeclaredPlayer map with its two join actions.
 */
using UnityEngine;
using Unity.Netcode;
using UnityEngine.InputSystem;

public class MenuInputBinder : NetworkBehaviour
{
    private PlayerInput playerInput;

    private PlayerInputActions inputBindings;

    private bool wrapMouse;
    private Vector2 mouseBindings;
    private void Start()
    {
        if (IsOwner)
        {
            playerInput = GetComponent<PlayerInput>();
            SetupInput();
        }
    }
    public void SetupInput()
    {
        inputBindings = new PlayerInputActions();
        // Needs playerInput set by Start, so calling this on a non-owner fails here; the actions
        // then answer only to those paired devices.
        inputBindings.devices = playerInput.devices;

        var player = inputBindings.UndeclaredPlayer;

        player.Enable();

        player.JoinAsActionPlayer.Enable();
        player.JoinAsBlockPlayer.Enable();
    }
}
